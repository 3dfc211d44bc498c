// Stand-in for the missing engine library's SDL renderer (AssemConverter.Media.FFMpeg.VideoPlayClass).
// It plays no sound and draws no video stream: it shows the still frame that Debian's ffmpeg grabs
// at the current position (with the task's picture edits) in the host PictureBox, and a timer moves
// the position while "playing" and reports it.
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

namespace AssemConverter.Media.FFMpeg
{
    public class VideoPlayClass
    {
        private const int TickMilliseconds = 500;
        private readonly object sync = new object();
        private PictureBox host;
        private ConvertTask task;
        private System.Threading.Timer timer;
        private DateTime lastTick;
        private double position;
        private double duration;
        private bool playing;
        private int grabbing;

        public event EventHandler PlayerCloseEvent;

        public event VideoProgressEventHandler VideoPlayProgressEvent;

        public bool sdl_init_done { get; private set; }

        /// <summary>No hardware seek in this stand-in.</summary>
        public string current_bitrate_type => null;

        /// <summary>Opens the task in the host; returns at once and starts moving when <paramref name="autoPlay"/> is set.</summary>
        public void VideoPlay(PictureBox host, ConvertTask task, bool autoPlay, bool unused)
        {
            this.host = host;
            this.task = task;
            // The frame is shown in the middle of the box, as the renderer draws it.
            OnHost(() => host.SizeMode = PictureBoxSizeMode.CenterImage);
            task.AttachPlayer(this);
            duration = Math.Max(0, task.duration / 1000000.0);
            position = 0;
            Report(Taskstate.TASK_CACHING);
            ShowFrame();
            sdl_init_done = true;
            Report(Taskstate.TASK_INIT_FINISH);
            timer = new System.Threading.Timer(Tick, null, TickMilliseconds, TickMilliseconds);
            if (autoPlay)
                Play();
        }

        public void set_parameters(ConvertTask task)
        {
            if (task == null || !task.change)
                return;
            task.change = false;
            this.task = task;
            ShowFrame();
        }

        public void Play()
        {
            lock (sync)
            {
                if (position >= duration)
                    position = 0;
                lastTick = DateTime.UtcNow;
                playing = true;
            }
        }

        public void Pause()
        {
            lock (sync) playing = false;
        }

        /// <summary>Ends playback and closes the player.</summary>
        public void Stop()
        {
            lock (sync)
            {
                playing = false;
                position = 0;
                sdl_init_done = false;
                timer?.Dispose();
                timer = null;
            }
            task?.AttachPlayer(null);
            PlayerCloseEvent?.Invoke(this, EventArgs.Empty);
        }

        public void Seek_Bar(double fraction)
        {
            MoveTo(Math.Max(0, Math.Min(1, fraction)) * duration);
        }

        public void forward_backward_video(int seconds)
        {
            MoveTo(position + seconds);
        }

        /// <summary>Kept for the caller; this stand-in plays no sound.</summary>
        public void audio_volume(int volume)
        {
        }

        private void MoveTo(double seconds)
        {
            lock (sync) position = Math.Max(0, Math.Min(duration, seconds));
            ShowFrame();
            Report(Taskstate.TASK_PROCESS);
        }

        private void Tick(object state)
        {
            bool finished;
            lock (sync)
            {
                if (!playing)
                    return;
                var now = DateTime.UtcNow;
                position = Math.Min(duration, position + (now - lastTick).TotalSeconds);
                lastTick = now;
                // At the end playback goes on: the caller seeks back to loop, or pauses.
                finished = position >= duration;
            }
            ShowFrame();
            Report(finished ? Taskstate.TASK_FINISH : Taskstate.TASK_PROCESS);
        }

        private void Report(Taskstate state)
        {
            var handler = VideoPlayProgressEvent;
            if (handler == null)
                return;
            var data = new Progress_EventData { currentTime = position, duration = duration, taskstate = state };
            OnHost(() => handler(data, EventArgs.Empty));
        }

        private void OnHost(Action action)
        {
            var h = host;
            if (h != null && h.IsHandleCreated && h.InvokeRequired)
                h.BeginInvoke(action);
            else
                action();
        }

        /// <summary>Grabs the frame at the current position on a pool thread, unless a grab is still running.</summary>
        private void ShowFrame()
        {
            var t = task;
            var h = host;
            if (t == null || h == null || t.video_stream < 0 || Interlocked.Exchange(ref grabbing, 1) == 1)
                return;
            double at = position;
            Size size = h.ClientSize;
            ThreadPool.QueueUserWorkItem(_ =>
            {
                try
                {
                    var image = Grab(t, at, size);
                    if (image != null)
                        OnHost(() =>
                        {
                            lock (CommonClass.pic_lock)
                            {
                                var old = h.Image;
                                h.Image = image;
                                old?.Dispose();
                            }
                        });
                }
                finally
                {
                    Interlocked.Exchange(ref grabbing, 0);
                }
                // A seek made while this grab ran is shown once it is done.
                if (!playing && position != at)
                    ShowFrame();
            });
        }

        private static Image Grab(ConvertTask t, double seconds, Size size)
        {
            var vf = VideoConvert.PictureFilters(t);
            if (size.Width > 1 && size.Height > 1)
                vf.Add("scale=" + size.Width + ":" + size.Height + ":force_original_aspect_ratio=decrease");
            var args = new[] { "-hide_banner", "-v", "error", "-ss", FFTool.Num(seconds), "-i", t.in_file, "-map", "0:" + t.video_stream, "-frames:v", "1" }
                .Concat(vf.Count > 0 ? new[] { "-vf", string.Join(",", vf) } : new string[0])
                .Concat(new[] { "-f", "image2pipe", "-c:v", "bmp", "pipe:1" });
            var buffer = new MemoryStream();
            if (FFTool.Run(FFTool.FFmpeg, FFTool.Join(args), s => s.CopyTo(buffer), out _) != 0 || buffer.Length == 0)
                return null;
            buffer.Position = 0;
            return new Bitmap(buffer);
        }
    }
}
