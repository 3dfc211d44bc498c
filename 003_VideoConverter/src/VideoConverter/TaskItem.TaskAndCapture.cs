/*
 * Prepares a ConvertTask before it is stored on this item and handles its progress reports while
 * it runs. InternalSetTask fills in the thread count and carries over video fields for audio
 * output. It renders enabled watermarks, plus a logo text when the app is not registered, into one
 * full-frame PNG overlay. For unregistered use it also limits the clip list. CapturePicture is a
 * static helper that has FFmpeg grab one frame to a file and loads it back as an image.
 * OnTaskProgress maps engine progress data onto the Progress, ElapsedTime, RemainingTime and
 * ConvertState properties.
 */
using System;
using System.Linq;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Text;
using System.Globalization;
using AssemConverter.Media.FFMpeg;
using Framework.Extension;
using Framework.Helper;
using Utils.WinAPI;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows.Forms;
using CommonUtility;
using Framework;
using VideoConverter.Properties;
using System.IO;
using log4net;

namespace VideoConverter
{
    public partial class TaskItem : BindableBase
    {
        private void InternalSetTask(ConvertTask task)
        {
            // Before initialization, or for a null task, the task is stored exactly as given, with
            // none of the adjustments below.
            if (!initialized || task == null)
            {
                Task = task;
                return;
            }

            if (ConverterConfig.UseProcessorsEnabled)
            {
                // The thread count is a fraction of the logical cores, rounded by Convert.ToInt32.
                // For example, 0.5 × 8 cores gives "4".
                task.Threads = Convert.ToInt32(ConverterConfig.UseProcessorsNum * Environment.ProcessorCount).ToString(CultureInfo.InvariantCulture);
            }
            else
            {
                task.Threads = "0";
            }

            // When out_fname is "%%", the whole audio and watermark section is skipped.
            if (!string.Equals("%%", task.out_fname, StringComparison.OrdinalIgnoreCase))
            {
                if (IsToAudio)
                {
                    // For audio output the video stream is dropped, and the video settings are
                    // taken from OriginalConvertTask so the task's own video fields keep their
                    // earlier values.
                    task.video_stream = -1;
                    if (OriginalConvertTask != null)
                    {
                        task.out_vcname = OriginalConvertTask.out_vcname;
                        task.out_vbitrate = OriginalConvertTask.out_vbitrate;
                        task.out_reso_w = OriginalConvertTask.out_reso_w;
                        task.out_reso_h = OriginalConvertTask.out_reso_h;
                        task.out_framerate = OriginalConvertTask.out_framerate;
                    }
                }
                // The overlay is cleared first, so a task without watermarks, or one whose render
                // throws, ends up with a null path and an empty rectangle.
                task.warter_img_path = null;
                task.Water_rect = Rectangle.Empty;

                if (task.video_stream != -1)
                {
                    var watermarks = WatermarksSource.OfType<Watermark>().ToArray();
                    // An overlay is built when the app is unregistered, which needs the logo, or
                    // when at least one watermark is enabled.
                    if (!CommonUtility.ProjectInfoManger.AppInfo.IsRegister || watermarks.Any(w => w.Enabled))
                    {
                        try
                        {
                            // The overlay covers the full output frame, so watermark positions are
                            // relative to the output resolution; a quarter turn swaps its sides.
                            var rect = new Rectangle(Point.Empty, task.transpose % 2 != 0 ? new Size(task.out_reso_h, task.out_reso_w) : new Size(task.out_reso_w, task.out_reso_h));
                            // GetTempFileName gives a unique name, and only its extension is
                            // changed to .png for the saved overlay.
                            var imagePath = Path.ChangeExtension(Path.GetTempFileName(), "png");
                            using (var bitmap = new Bitmap(rect.Width, rect.Height))
                            {
                                using (var graphics = Graphics.FromImage(bitmap))
                                {
                                    graphics.SmoothingMode = SmoothingMode.AntiAlias;
                                    graphics.TextRenderingHint = TextRenderingHint.AntiAliasGridFit;
                                    graphics.InterpolationMode = InterpolationMode.HighQualityBicubic;
                                    graphics.PixelOffsetMode = PixelOffsetMode.Half;
                                    // Drawing runs from the last enabled watermark to the first,
                                    // so the first one in WatermarksSource is painted on top.
                                    watermarks.Where(w => w.Enabled).Reverse().ForEach(w =>
                                    {
                                        w.DrawWatermark(graphics, rect);
                                    });
                                    if (!CommonUtility.ProjectInfoManger.AppInfo.IsRegister)
                                    {
                                        var logoText = string.Format(Res.AppLogo_Text, CommonUtility.ProjectInfoManger.AppInfo.ProductName, CommonUtility.ProjectInfoManger.AppInfo.Tips);
                                        var fontFamily = Control.DefaultFont.FontFamily;
                                        // The font size is chosen so the logo text fits roughly
                                        // half the overlay width.
                                        var fontSize = FontExtension.EstimateMaxFontSize(graphics, fontFamily, rect.Width / 2f, logoText, 0.1f, 1f, 1000f);
                                        using (var font = new Font(fontFamily, fontSize, FontStyle.Bold))
                                        {
                                            var textSize = graphics.MeasureString(logoText, font);
                                            using (var backBrush = new SolidBrush(Color.FromArgb(200, Color.White)))
                                            {
                                                var sourceSize = new Size(task.in_reso_w, task.in_reso_h);
                                                float scaleX = (float)rect.Width / sourceSize.Width;
                                                float scaleY = (float)rect.Height / sourceSize.Height;
                                                // This finds where the source picture sits inside
                                                // the output frame when scaled to fit. For example,
                                                // with a 1280×720 frame and a 640×480 source, scaleX
                                                // is 2 and scaleY is 1.5. The picture is then 960
                                                // wide at x = 160, with bars at the sides.
                                                var videoRect = scaleX < scaleY
                                                    ? new RectangleF(0, (rect.Height - sourceSize.Height * scaleX) / 2f,
                                                        rect.Width, sourceSize.Height * scaleX)
                                                    : new RectangleF((rect.Width - sourceSize.Width * scaleY) / 2f, 0,
                                                        sourceSize.Width * scaleY, rect.Height);
                                                // The logo is inset by half its text height from the
                                                // picture's top-left corner, not the frame's, so it
                                                // never lands on a letterbox bar.
                                                var textLocation = videoRect.Location + new SizeF(textSize.Height / 2f, textSize.Height / 2f);
                                                graphics.FillRectangle(backBrush, new RectangleF(textLocation, textSize));
                                                graphics.DrawString(logoText, font, Brushes.White, textLocation);
                                            }
                                        }
                                    }
                                }
                                bitmap.Save(imagePath, ImageFormat.Png);
                            }
                            task.warter_img_path = imagePath;
                            task.Water_rect = rect;
                        }
                        catch (Exception)
                        {
                        }
                    }
                }
            }

            if (!CommonUtility.ProjectInfoManger.AppInfo.IsRegister)
            {
                // When unregistered and there are no clips, a single clip is set covering the
                // first 10% of the duration.
                var clipTimes = task.clip_time_list;
                if (clipTimes == null || clipTimes.Count <= 0)
                {
                    task.clip_time_list = new[]{new ClipTime()
                    {
                        start_time = 0,
                        clip_duration = (long)Math.Round(task.duration * 0.1)
                    }}.ToList();
                    return;
                }
                // Existing clips are copied into new ClipTime instances with the same start and
                // duration.
                task.clip_time_list = clipTimes.Select(s => new ClipTime()
                    {
                        start_time = s.start_time,
                        clip_duration = s.clip_duration
                    }).ToList();
            }
            Task = task;
        }

        /// <summary>
        /// Synchronized on a static method locks on the type, so only one capture runs at a time
        /// across all items.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining), CLSCompliant(false)]
        public static Image CapturePicture(ConvertTask convertTask, string pathOrExt = "png", long milliseconds = -1, bool autoDeleteFile = true, bool scaleToFitMainForm = false)
        {
            ILog log = LogManager.GetLogger(typeof(TaskItem));
            if (convertTask == null)
                return null;
            // Audio-only tasks get a fixed audio thumbnail and never call FFmpeg.
            if (convertTask.video_stream == -1)
                return Resources.AudioThumb;

            pathOrExt = string.IsNullOrEmpty(pathOrExt) ? "png" : pathOrExt;
            string filePath;
            // pathOrExt is read as a full path if it contains a slash, or a dot that is not its
            // first character, such as "C:\a.jpg". Otherwise, as with "jpg" or ".png", it is an
            // extension for a temp file.
            if (pathOrExt.Contains("\\") || pathOrExt.Contains("/") || (pathOrExt.Contains(".") && !pathOrExt.StartsWith(".")))
            {
                filePath = pathOrExt;
            }
            else
            {
                filePath = Path.ChangeExtension(Path.GetTempFileName(), pathOrExt);
            }

            try
            {
                // duration × 10 converted as ticks means duration is in microseconds. For example,
                // 8,000,000 gives 8000 ms, which is capped at 5000 ms, while 3 s gives 1500 ms.
                double totalMilliseconds = TimeSpan.FromTicks(convertTask.duration * 10).TotalMilliseconds;
                long position = milliseconds >= 0
                    ? milliseconds
                    : (totalMilliseconds > 5000 ? 5000 : (long)Math.Round(totalMilliseconds / 2));
                // The position is passed in microseconds, milliseconds × 1000.
                AssemConverter.Media.FFMpeg.CommonClass.CapturePicture(convertTask.in_file, filePath, position * 1000);
            }
            catch (ThreadAbortException)
            {
                try
                {
                    // ResetAbort cancels the abort so the method can go on to the file check. It
                    // is wrapped because it throws when the abort cannot be reset.
                    Thread.ResetAbort();
                }
                catch (Exception)
                {
                }
            }
            catch (Exception ex)
            {
                log.Error("Failed to capture picture.", ex);
            }

            // Whether the capture failed or succeeded, success is judged only by the file
            // existing.
            if (!File.Exists(filePath))
                return null;

            try
            {
                // With autoDeleteFile, the file is removed when this stream closes, even when the
                // caller supplied the path.
                using (var stream = new FileStream(
                    filePath,
                    FileMode.Open,
                    FileAccess.Read,
                    FileShare.Read,
                    8192,
                    autoDeleteFile ? FileOptions.DeleteOnClose : FileOptions.None))
                {
                    if (!scaleToFitMainForm)
                    {
                        using (var source = Image.FromStream(stream))
                        {
                            // Copying into a new Bitmap detaches the result from the stream, which
                            // GDI+ otherwise needs open for the image's lifetime.
                            return new Bitmap(source);
                        }
                    }

                    using (var image = Image.FromStream(stream))
                    {
                        // The width is fixed at 392 and the height keeps the aspect ratio. For
                        // example, 1920×1080 gives 392 × 1080 / 1920 = 220.5, which Math.Round
                        // makes 220.
                        return ImageExtension.Resize(
                            image,
                            new Size(392, (int)Math.Round(392d * image.Height / image.Width)),
                            ImageLayout.Zoom,
                            InterpolationMode.HighQualityBicubic);
                    }
                }
            }
            catch (Exception)
            {
                return null;
            }
        }

        public Image Thumb
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return thumbnail;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
                // SetProperty stores the value and raises the change notification for Thumb.
                this.SetProperty(ref thumbnail, value, () => Thumb);
            }
        }
        
        public TimeSpan RemainingTime
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return remaining;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
                this.SetProperty(ref remaining, value, () => RemainingTime);
            }
        }
        public TimeSpan ElapsedTime
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return elapsed;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
                this.SetProperty(ref elapsed, value, () => ElapsedTime);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnTaskProgress(Progress_EventData data, EventArgs e)
        {
            // Progress runs from 0 to 10000. For example, 30 of 120 gives 2500. A zero or negative
            // time or duration resets it to 0.
            Progress = (data.currentTime > 0d && data.duration > 0d) ? data.currentTime / data.duration * 10000d : 0d;
            // 359,999,000 ms is 99:59:59. Out-of-range elapsed times show as zero, while
            // out-of-range remaining times show as that maximum.
            ElapsedTime = TimeSpan.FromMilliseconds(MathExt.IsClamp(data.elapsed_time, 0L, 359999000L) ? data.elapsed_time : 0L);
            RemainingTime = TimeSpan.FromMilliseconds(MathExt.IsClamp(data.remaining_time, 0L, 359999000L) ? data.remaining_time : 359999000L);
            // Listeners are told about progress before ConvertState is updated for this report.
            ProgressChanged?.Invoke(this, EventArgs.Empty);
            // States not listed leave ConvertState unchanged. Both prepare and process count as
            // Converting.
            switch (data.taskstate)
            {
                case Taskstate.TASK_PREPARE:
                    ConvertState = TaskState.Converting;
                    break;
                case Taskstate.TASK_PROCESS:
                    ConvertState = TaskState.Converting;
                    break;
                case Taskstate.TASK_PAUSE:
                    ConvertState = TaskState.ConvertSuspend;
                    break;
                case Taskstate.TASK_FINISH:
                    // A finish after Stopped was set puts the item back to Valid instead of
                    // ConvertSuccessful.
                    ConvertState = (Stopped ? TaskState.Valid : TaskState.ConvertSuccessful);
                    break;
                case Taskstate.TASK_ERROR:
                    ConvertState = TaskState.ConvertFailed;
                    break;
            }
        }
        
        [MethodImpl(MethodImplOptions.NoInlining)]
        [CLSCompliant(false)]
        protected internal void SetTask(ConvertTask task)
        {
            Task = task;
            // SetOutputMediaInfo is called after Task is assigned and its change events have
            // fired.
            SetOutputMediaInfo();
        }

        [CLSCompliant(false)]
        public ConvertTask Task
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return convertTask;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // This is a reference check: assigning the same instance raises no events.
                // Otherwise PropertyChanged fires first, then ConvertTaskChanged.
                if (convertTask == value)
                    return;
                convertTask = value;
                OnPropertyChanged(() => Task);
                ConvertTaskChanged?.Invoke(this, EventArgs.Empty);
            }
        }
    }
}
