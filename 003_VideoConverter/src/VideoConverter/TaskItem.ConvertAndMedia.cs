/*
 * Runs one conversion job and fills the item's input and output display values. StartConvert
 * resets progress, writes to a GUID-named temp file through one of three converter paths, then
 * deletes, keeps or moves that file. StopConvert may run on another thread; it sets Stopped and
 * forwards the stop to the converter held in the shared videoConvert field. IsValidMedia probes
 * the input, builds InProfile from the probed values and copies the current output profile.
 * SetInputMediaInfo must run before SetOutputMediaInfo, which reads InDuration.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Threading;
using VideoConverter.ProfileManager;
using Framework.SystemEx;
using System.Runtime.CompilerServices;
using AssemConverter.Media.FFMpeg;
using Framework.Helper;
using Framework.Extension;
using log4net;

namespace VideoConverter
{
    public partial class TaskItem : BindableBase
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void StopConvert()
        {
            Stopped = true;
            // The field is read once into a local because StartConvert sets it to null when a run
            // ends; checking and calling the field directly could hit null between the two steps.
            var convert = videoConvert;
            if (convert != null)
                convert.StopConvert();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DoConvert(string tempDir = null)
        {
            // Wires the item's own progress handler; StartConvert's return value is dropped.
            StartConvert(tempDir, OnTaskProgress);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void RaiseChanged()
        {
            // Copying the delegate first keeps a subscriber that leaves between the check and the
            // call from causing a null call.
            var h = StateChanged;
            if (h != null)
                h(this, EventArgs.Empty);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public int StartConvert(string tempDir = null, VideoProgressEventHandler handler = null)
        {
            var res = 0;
            // Progress values are reset and announced before any work starts, so the UI shows a
            // fresh run.
            ConvertState = TaskState.Waiting;
            ElapsedTime = TimeSpan.Zero;
            RemainingTime = TimeSpan.Zero;
            Progress = 0;
            RaiseChanged();
            InternalSetTask(Task);
            // Cleared before the new converter exists, so a stop from an earlier run does not
            // cancel this one.
            Stopped = false;
            videoConvert = new VideoConvert();

            string dir = ConverterConfig.OutputDir;
            string tmpDir = tempDir;
            // With no temp folder given, the GUID file is written straight into the output folder.
            if (string.IsNullOrEmpty(tmpDir))
            {
                tmpDir = dir;
            }
            var fGuid = Guid.NewGuid();
            // The 32-hex-digit GUID name keeps each attempt's temp file unique, so a stopped or
            // failed run cannot overwrite another job's file or the previous result. out_fname is
            // the output extension ("mp4"); ffmpeg picks the container from it.
            string ext = "." + Task.out_fname.TrimStart('.');
            // Leading dots are trimmed before one is added, so "mp4" and ".mp4" both give ".mp4".
            Task.out_file = Path.Combine(tmpDir, fGuid.ToString("N") + ext);

            // Stays -1 if any branch throws before assigning, which later skips the move.
            var convertResult = -1;
            try
            {
                // Three paths: external audio to merge, GIF output, or a normal conversion.
                if (Task.external_audioinfo == null)
                {
                    // The handler is subscribed only on this path; the merge path receives it as
                    // an argument.
                    if (handler != null)
                        videoConvert.VideoConvertProgressEvent += handler;

                    if (!Task.out_fname.EndsWith(".gif", StringComparison.OrdinalIgnoreCase))
                    {
                        videoConvert.ResourceCleanupRegister(Task);
                        convertResult = videoConvert.VideoConvertInit(Task);
                    }
                    else
                    {
                        // GIF output goes through a separate routine that takes the video stream,
                        // size, frame rate and clip list directly.
                        convertResult = CommonClass.VideoToGIF(new InfoVideoToGIF(Task.in_file, Task.out_file, Task.video_stream, Task.duration, Task.out_reso_w, Task.out_reso_h, Task.out_framerate, Task.clip_time_list), videoConvert);
                    }
                }
                else
                {
                    // Passed by ref, so the call can replace the converter instance; later lines
                    // use whatever instance it leaves.
                    convertResult = CommonClass.ContactVideoAndAudio(Task, handler, ref videoConvert, true);
                }
            }
            catch (ThreadAbortException)
            {
                try
                {
                    // Cancels the abort so the method still reaches cleanup and the move;
                    // ResetAbort throws when no abort is pending, which the empty catch absorbs.
                    Thread.ResetAbort();
                }
                catch (Exception)
                {
                }
            }
            catch (Exception ex)
            {
                log.Error("Start Convert: ", ex);
            }
            videoConvert.VideoConvertProgressEvent -= handler;
            // Clearing the field leaves a later StopConvert nothing to forward to.
            videoConvert = null;

            // The converter writes to a GUID-named temp file so concurrent jobs and an existing
            // output never collide; only this final move gives the file its real name in the
            // output folder: the source's name with the output extension, numbered when taken.
            var destFile = PathExt.GetValidPath(dir, Path.GetFileNameWithoutExtension(FileInfo.Name), ext, null);
            var newOutFile = new FileInfo(Task.out_file);
            // A stop wins over every other outcome: the partial temp file is deleted, and a failed
            // delete is ignored.
            if (Stopped)
            {
                try
                {
                    newOutFile.Delete();
                }
                catch (Exception)
                {
                }
                return res;
            }
            if (convertResult < 0)
            {
                return res;
            }
            if (!newOutFile.Exists)
            {
                return res;
            }
            // In merge mode the temp file stays under its GUID name, and Task.out_file still
            // points to it.
            if (ConverterManager.isMerge)
            {
                return res;
            }
            try
            {
                // MoveTo fails if the destination is on another volume; the fallback copy covers
                // it, and the temp file is removed only after the copy succeeds.
                newOutFile.MoveTo(destFile);
            }
            catch (Exception)
            {
                try
                {
                    // Overwrite is allowed because destFile was chosen to be free; if the copy
                    // fails, the temp file is kept.
                    newOutFile.CopyTo(destFile, true);
                    newOutFile.Delete();
                }
                catch (Exception)
                {
                }
            }
            return res;
        }


        /// <summary>Set by StopConvert, cleared when a conversion starts.</summary>
        public bool Stopped { get; private set; }

        bool modified;

        /// <summary>
        /// The event fires only on a real change, so setting the same state twice raises it once.
        /// </summary>
        public TaskState ConvertState
        {
            get { return state; }
            set
            {
                if (state == value)
                    return;
                state = value;
                ConvertStateChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        private void SetModified(bool value) => modified = value;

        private void SetCropEnabled(bool enabled) => IsCrop = enabled;

        /// <summary>
        /// kd, ke and kf are the FirstOrDefault predicates in IsValidMedia; each matches a table
        /// entry's Value against the probed name, ignoring case.
        /// </summary>
        private bool kd(CodecInfo x) => string.Equals(x.Value, Task.in_vcname, StringComparison.OrdinalIgnoreCase);

        private bool ke(CodecInfo x) => string.Equals(x.Value, Task.in_acname, StringComparison.OrdinalIgnoreCase);

        private bool kf(ChannelInfo x) => string.Equals(x.Value, Task.in_channel_layout, StringComparison.OrdinalIgnoreCase);

        /// <summary>
        /// Fits the Action&lt;object&gt; shape that StartNew needs; the task argument is ignored
        /// and a thumbnail is made only when missing.
        /// </summary>
        private void kg(object task) => CreateThumbnail(true);

        /// <summary>Fills the In*/Out* display values from the probed task.</summary>
        private void ReadMediaInfo(bool withStreams)
        {
            // The flag is inverted: withStreams true recomputes IsAudio and the aspect ratio.
            SetInputMediaInfo(!withStreams);
            SetOutputMediaInfo();
        }

        /// <summary>Grabs the thumbnail frame; with ifMissing, an item that already has one is left as it is.</summary>
        private void CreateThumbnail(bool ifMissing)
        {
            // The semaphore lets only one capture run at a time for this item and makes the
            // "already loaded" check exact.
            thumbnailSemaphore.Wait();
            try
            {
                // Returning inside the try still releases the semaphore in finally, and
                // ThumbChanged is not raised.
                if (ifMissing && thumbnailLoaded)
                    return;
                Thumb = CapturePicture(Task, "png", -1, true, true);
                thumbnailLoaded = true;
            }
            finally
            {
                thumbnailSemaphore.Release();
            }
            ThumbChanged?.Invoke(this, EventArgs.Empty);
        }

        #region CheckMedia
        /// <summary>
        /// Synchronized on a static method locks on the type, so probes from all items run one at a
        /// time.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        private static bool IsInputMediaValid(object task)
        {
            // Only a result of exactly 0 counts as valid here, while CheckMediaInfo rejects only
            // negative results.
            return CommonClass.CheckInputMedia((ConvertTask)task, true) == 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool CheckMediaInfo(string filePath)
        {
            // Works on a throwaway task; every failure, thrown here or by the probe, becomes
            // false.
            var task = new ConvertTask { in_file = filePath };
            FileInfo fileInfo = new FileInfo(filePath);
            try
            {
                if (!fileInfo.Exists)
                {
                    throw new FileNotFoundException("文件路径无法读取", filePath);
                }
                if (CommonClass.CheckInputMedia(task, true) < 0)
                {
                    throw new FileNotFoundException("媒体信息验证失败,无法分析媒体文件", filePath);
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        #endregion CheckMedia

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool IsValidMedia()
        {
            bool valid;
            // Each state change raises ConvertStateChanged: Validating first, then Invalid or
            // Valid.
            ConvertState = TaskState.Validating;
            valid = IsInputMediaValid(Task);
            if (!valid)
            {
                ConvertState = TaskState.Invalid;
                return valid;
            }
            ConvertState = TaskState.Valid;
            // A deep copy of the probed task, taken before any later edits to Task.
            OriginalConvertTask = Task.DeepClone<ConvertTask>();

            // Known codecs and layouts show their table Name; unknown ones fall back to the raw
            // probed string.
            var videoCodec = ProfileManager.CodecInfo.Codecs.FirstOrDefault(kd);
            var audioCodec = ProfileManager.CodecInfo.Codecs.FirstOrDefault(ke);
            var channelInfo = ChannelInfo.Channels.FirstOrDefault(kf);

            var inProfile = new Profile
            {
                Extension = Task.in_fname
            };
            // A single video entry is built even for audio-only input.
            inProfile.Videos = new ProfileVideo[]
            {
                new ProfileVideo
                {
                    Width = Task.in_reso_w.ToString(CultureInfo.InvariantCulture),
                    Height = Task.in_reso_h.ToString(CultureInfo.InvariantCulture),
                    Codec = videoCodec != null ? videoCodec.Name : Task.in_vcname,
                    BitRate = Task.in_vbitrate.ToString(CultureInfo.InvariantCulture),
                    FrameRate = Task.in_framerate.ToString(CultureInfo.InvariantCulture)
                }
            };
            // One audio entry holds the main track's codec fields and lists every audio stream.
            inProfile.Audios = (Task.audioList.IsCollectionNullOrEmpty() ? new ProfileAudio[0] :
                new ProfileAudio[]
                {
                    new ProfileAudio
                    {
                        Codec = audioCodec != null ? audioCodec.Name : Task.in_acname,
                        BitRate = Task.in_abitrate.ToString(CultureInfo.InvariantCulture),
                        Channels = channelInfo != null ? channelInfo.Name : Task.in_channel_layout,
                        SampleRate = Task.in_samplerate.ToString(CultureInfo.InvariantCulture),
                        StreamInfos = Task.audioList.Select(a => (ProfileManager.StreamInfo)a).ToArray()
                    }
                });
            // The subtitle entry carries no codec data, only the stream list.
            inProfile.Subtitles = (!Task.subList.IsCollectionNullOrEmpty() ? new ProfileSubtitle[]
                {
                    new ProfileSubtitle((ProfileManager.SubtitleInfo)null)
                    {
                        StreamInfos = Task.subList.Select(s => (ProfileManager.StreamInfo)s).ToArray()
                    }
                }
                : new ProfileSubtitle[0]);
            InProfile = inProfile;

            // The output profile and quality are copied from the manager at validation time, not
            // read live.
            OutProfile = ConverterManager.Instance.CurProfile;
            Quality = ConverterManager.Quality;
            if (NeedThumbnail)
            {
                // The thumbnail is made on a pool thread so validation returns without waiting for
                // it.
                System.Threading.Tasks.Task.Factory.StartNew(kg, Task);
            }
            return valid;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetInputMediaInfo(bool skipStreamCheck = false)
        {
            if (!skipStreamCheck)
            {
                // A video_stream of -1 means no video stream. For 1920x1080 the ratio is stored as
                // "1.7778"; a zero height gives Infinity or NaN, not an exception.
                IsAudio = Task.video_stream == -1;
                double ratio = (double)Task.in_reso_w / (double)Task.in_reso_h;
                Task.aspect_ratio = ratio.ToString("F4", CultureInfo.InvariantCulture);
            }
            InFormat = Path.GetExtension(Task.in_fname ?? string.Empty);
            InFileSize = FileInfo.Length;
            // Ten ticks per duration unit means duration is in microseconds: 1,000,000 becomes
            // 10,000,000 ticks, one second; checked throws on overflow.
            InDuration = TimeSpan.FromTicks(checked(Task.duration * 10L));

            string resolution;
            // For audio the resolution column shows the channel layout, using InProfile's display
            // name when available.
            if (!IsAudio)
            {
                resolution = string.Format("{0}x{1}", Task.in_reso_w, Task.in_reso_h);
            }
            else if (InProfile == null || InProfile.Audios.IsCollectionNullOrEmpty())
            {
                resolution = Task.in_channel_layout;
            }
            else
            {
                resolution = new DisplayString(InProfile.Audios[0].Channels).ToString();
            }
            InResolution = resolution;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetOutputMediaInfo(bool skipStreamCheck = false)
        {
            bool isToAudio;
            // No input video always means audio output; otherwise the first preset decides, and
            // without presets the output counts as video.
            if (Task.video_stream == -1)
            {
                isToAudio = true;
            }
            else if (OutProfile == null || OutProfile.Presets.IsCollectionNullOrEmpty())
            {
                isToAudio = false;
            }
            else
            {
                isToAudio = OutProfile.Presets[0].Video == null;
            }
            IsToAudio = isToAudio;

            var clips = Task.clip_time_list;
            long ticks;
            if (!clips.IsCollectionNullOrEmpty())
            {
                // Clips use the same microsecond units: 2,000,000 and 3,000,000 sum to 50,000,000
                // ticks, five seconds.
                ticks = checked(clips.Sum(clip => clip.duration) * 10L);
            }
            else
            {
                TimeSpan inDuration = InDuration;
                // Without clips the input duration is divided by pts_rate; a rate of 2 turns 10 s
                // into 5 s.
                ticks = Convert.ToInt64(inDuration.Ticks / Task.pts_rate);
            }
            TimeSpan outDuration = TimeSpan.FromTicks(ticks);

            // Audio output zeroes the picture fields. Bitrates are divided by 1000, so 128000
            // becomes 128, and video bitrate is 0 when qscale is non-negative.
            var outInfo = new OutputMediaFileInfo
            {
                Width = !IsToAudio ? Task.out_reso_w : 0,
                Height = !IsToAudio ? Task.out_reso_h : 0,
                Framerate = !IsToAudio ? Task.out_framerate : 0d,
                Duration = outDuration.TotalSeconds,
                Audio_bitrate = Convert.ToInt32(Task.out_abitrate / 1000d),
                Video_bitrate = Convert.ToInt32(!IsToAudio && !(Task.qscale >= 0d) ? Task.out_vbitrate / 1000d : 0d),
                ACodec_name = Task.out_acname,
                VCodec_name = Task.out_vcname
            };

            ProfileAudio outAudio;
            // Only the first preset's audio settings feed the output channel display.
            if (!OutProfile.Presets.IsCollectionNullOrEmpty())
            {
                outAudio = OutProfile.Presets[0].Audio;
            }
            else
            {
                outAudio = null;
            }

            OutFormat = Path.GetExtension(Task.out_fname ?? string.Empty);
            // OutputSize is scaled by 1024 twice: 2.5 gives 2,621,440 bytes.
            OutFileSize = Convert.ToInt64(outInfo.OutputSize * 1024d * 1024d);
            OutDuration = outDuration;

            string resolution;
            // Mirrors the input logic: video shows width x height, audio shows the preset's
            // channel name or the raw layout.
            if (!IsToAudio)
            {
                resolution = string.Format("{0}x{1}", Task.out_reso_w, Task.out_reso_h);
            }
            else if (outAudio != null)
            {
                resolution = new DisplayString(outAudio.Channels).ToString();
            }
            else
            {
                resolution = Task.out_channel_layout;
            }
            OutResolution = resolution;
        }
    }
}
