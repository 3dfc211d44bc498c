/*
 * Exposes a conversion job's input and output media facts as bindable properties and turns the
 * chosen output profile into the encoder settings on Task. Most properties have private setters
 * that go through SetProperty, so values change only inside TaskItem and bound views are notified.
 * The OutProfile setter reads the profile's first preset and fills the output container, video and
 * audio fields on Task, falling back to the input's values when a preset field is blank or
 * unparseable. It then clears the modified flag, raises the change and calls SetOutputMediaInfo.
 */
using AssemConverter.Media.FFMpeg;
using Framework.Helper;
using System;
using System.Drawing;
using System.Globalization;
using System.Linq;
using VideoConverter.ProfileManager;

namespace VideoConverter
{
    public partial class TaskItem : BindableBase
    {
        TimeSpan inDuration, outDuration;
        long inFileSize, outFileSize, outputMediaFileSize;
        string inFormat, inResolution, outFormat, outResolution;
        bool isAudio, isToAudio;
        ProfileManager.Profile inProfile, outProfile;

        public TimeSpan InDuration
        {
            get { return inDuration; }
            private set { SetProperty(ref inDuration, value, () => InDuration, null); }
        }

        public long InFileSize
        {
            get { return inFileSize; }
            private set { SetProperty(ref inFileSize, value, () => InFileSize, null); }
        }

        public string InFormat
        {
            get { return inFormat; }
            private set { SetProperty(ref inFormat, value, () => InFormat, null); }
        }

        public string InResolution
        {
            get { return inResolution; }
            private set { SetProperty(ref inResolution, value, () => InResolution, null); }
        }

        public bool IsAudio
        {
            get { return isAudio; }
            private set { SetProperty(ref isAudio, value, () => IsAudio, null); }
        }

        public bool IsToAudio
        {
            get { return isToAudio; }
            private set { SetProperty(ref isToAudio, value, () => IsToAudio, null); }
        }

        public TimeSpan OutDuration
        {
            get { return outDuration; }
            private set { SetProperty(ref outDuration, value, () => OutDuration, null); }
        }

        public long OutFileSize
        {
            get { return outFileSize; }
            private set { SetProperty(ref outFileSize, value, () => OutFileSize, null); }
        }

        public string OutFormat
        {
            get { return outFormat; }
            private set { SetProperty(ref outFormat, value, () => OutFormat, null); }
        }

        public string OutResolution
        {
            get { return outResolution; }
            private set { SetProperty(ref outResolution, value, () => OutResolution, null); }
        }

        public double Progress
        {
            get { return progress; }
            private set { SetProperty(ref progress, value, () => Progress, null); }
        }

        public ProfileManager.Profile InProfile
        {
            get { return inProfile; }
            private set
            {
                // SetProperty's boolean result gates this, so crop is switched off only when the
                // input profile actually changes, not when the same profile is assigned again.
                if (SetProperty(ref inProfile, value, () => InProfile, null))
                {
                    SetCropEnabled(false);
                }
            }
        }

        public ProfileManager.Profile OutProfile
        {
            get { return outProfile; }
            // There is no equality check here, so every assignment, even of the same profile,
            // recomputes the output settings and raises the change notification.
            set
            {
                outProfile = value;
                // Output settings are filled only when a profile is set and the job has reached
                // Valid. In every case the profile is still stored, the job is marked unmodified
                // and the display is refreshed.
                if (OutProfile != null && ConvertState >= TaskState.Valid)
                {
                    // Uses the profile's extension, or its name when the extension is blank; a
                    // non-blank preset extension then overrides either.
                    Task.out_fname = string.IsNullOrWhiteSpace(OutProfile.Extension) ? OutProfile.Name : OutProfile.Extension;
                    if (OutProfile.Presets != null && OutProfile.Presets.Length > 0)
                    {
                        var preset = OutProfile.Presets[0];
                        Task.out_fname = string.IsNullOrWhiteSpace(preset.Extension) ? Task.out_fname : preset.Extension;
                        var video = preset.Video;
                        var audio = preset.Audio;
                        if (video != null)
                        {
                            if (OriginalConvertTask != null)
                            {
                                // Copies the selected video stream from the original task, which
                                // keeps the stream choice when settings are rebuilt.
                                Task.video_stream = OriginalConvertTask.video_stream;
                            }
                            var vcs = CodecInfo.Codecs.FirstOrDefault(x => x.Name == video.Codec);
                            // An unknown codec name leaves out_vcname null rather than throwing.
                            Task.out_vcname = vcs != null ? vcs.Value : null;
                            int vb;
                            // A custom bitrate wins; otherwise the preset value is scaled by 1000,
                            // e.g. "800" gives 800000, any negative value becomes -1, and
                            // unparseable text keeps the input bitrate. checked makes a huge value
                            // throw OverflowException instead of wrapping.
                            Task.out_vbitrate = CustomVideoBitRate != null ? CustomVideoBitRate.Value : (int.TryParse(video.BitRate, NumberStyles.Any, CultureInfo.InvariantCulture, out vb) ? (vb < 0 ? -1 : checked(vb * 1000)) : Task.in_vbitrate);
                            int rw;
                            Task.out_reso_w = int.TryParse(video.Width, NumberStyles.Any, CultureInfo.InvariantCulture, out rw) ? rw : Task.in_reso_w;
                            if (string.Equals("ProfileName", OutProfile.Name, StringComparison.OrdinalIgnoreCase))
                            {
                                // Height follows the input aspect from the chosen width, e.g.
                                // width 1280 for a 1920x1080 input gives ceil(1280*1080/1920) =
                                // 720; a zero input width falls back to the input height.
                                Task.out_reso_h = Task.in_reso_w > 0 ? checked((int)Math.Round(Math.Ceiling((double)(Task.out_reso_w * Task.in_reso_h) / Task.in_reso_w))) : Task.in_reso_h;
                            }
                            else
                            {
                                int rh;
                                Task.out_reso_h = int.TryParse(video.Height, NumberStyles.Any, CultureInfo.InvariantCulture, out rh) ? rh : Task.in_reso_h;
                                // When the preset leaves width or height blank, the size may be
                                // rebuilt from the display aspect ratio, and this overrides the
                                // parsed values.
                                if (string.IsNullOrWhiteSpace(video.Width) || string.IsNullOrWhiteSpace(video.Height))
                                {
                                    double ratio = Task.in_display_aspect_ratio;
                                    if (!double.IsNaN(ratio) && ratio > 0)
                                    {
                                        int height = Task.in_reso_h;
                                        // Width is scaled from the input height; if that would
                                        // shrink the frame, width is kept and height is scaled
                                        // instead. Example: 1920x1080 at ratio 4/3 gives width
                                        // 1440 < 1920, so 1920x1440.
                                        int width = checked((int)Math.Round(Task.in_reso_h * ratio));
                                        if (width < Task.in_reso_w)
                                        {
                                            width = Task.in_reso_w;
                                            height = checked((int)Math.Round(width / ratio));
                                        }
                                        // Only a change of more than 20 pixels in either dimension
                                        // is applied, e.g. 720x576 at 16/9 becomes 1024x576, so
                                        // small rounding differences keep the preset size.
                                        if (Math.Abs(checked(width - Task.in_reso_w)) > 20 || Math.Abs(checked(height - Task.in_reso_h)) > 20)
                                        {
                                            Task.out_reso_h = height;
                                            Task.out_reso_w = width;
                                        }
                                    }
                                }
                            }
                            // Cropping resizes the output to the crop rectangle's aspect only
                            // outside merge mode and only for a crop rectangle with positive
                            // sides, which also avoids dividing by a zero height.
                            if (IsCrop && !ConverterManager.isMerge)
                            {
                                var nowCropSize = Task.crop_rect;
                                if (nowCropSize.Width > 0 && nowCropSize.Height > 0)
                                {
                                    var size = new Rectangle();
                                    CommonClass.GetCropRect(ref size, Task.out_reso_w, Task.out_reso_h, (double)nowCropSize.Width / nowCropSize.Height);
                                    Task.out_reso_w = size.Width;
                                    Task.out_reso_h = size.Height;
                                }
                            }
                            double fr;
                            // An unparseable frame rate keeps the input's frame rate.
                            Task.out_framerate = double.TryParse(video.FrameRate, NumberStyles.Any, CultureInfo.InvariantCulture, out fr) ? fr : Task.in_framerate;
                        }
                        else
                        {
                            // A preset without video zeroes all video output fields, so values
                            // from an earlier profile do not persist.
                            Task.out_vcname = null;
                            Task.out_vbitrate = 0;
                            Task.out_reso_w = 0;
                            Task.out_reso_h = 0;
                            Task.out_framerate = 0;
                        }
                        if (audio != null)
                        {
                            var acs = CodecInfo.Codecs.FirstOrDefault(x => x.Name == audio.Codec);
                            Task.out_acname = acs != null ? acs.Value : null;
                            int ab;
                            // Same bitrate rule as video: custom value first, else preset times
                            // 1000, negatives as -1, otherwise the input bitrate.
                            Task.out_abitrate = CustomAudioBitRate != null ? CustomAudioBitRate.Value : (int.TryParse(audio.BitRate, NumberStyles.Any, CultureInfo.InvariantCulture, out ab) ? (ab < 0 ? -1 : checked(ab * 1000)) : Task.in_abitrate);
                            var channels = ChannelInfo.Channels.FirstOrDefault(x => x.Name == audio.Channels);
                            Task.out_channel_layout = channels != null ? channels.Value : null;
                            int r2;
                            // Unlike the other fields, an unparseable sample rate becomes 0 rather
                            // than the input's rate.
                            Task.out_samplerate = int.TryParse(audio.SampleRate, NumberStyles.Any, CultureInfo.InvariantCulture, out r2) ? r2 : 0;
                        }
                        else
                        {
                            Task.out_acname = null;
                            Task.out_abitrate = 0;
                            Task.out_channel_layout = null;
                            Task.out_samplerate = 0;
                        }
                    }
                    // A custom video bitrate forces -1, so qscale reflects the bitrate mode;
                    // otherwise Quality is used and a value of 1 sets highquality. This runs even
                    // when the profile has no presets.
                    int rateQ = CustomVideoBitRate != null ? -1 : Quality;
                    Task.highquality = rateQ == 1;
                    Task.qscale = rateQ;
                }
                // Runs whether or not output settings were rebuilt: the job is marked unmodified,
                // listeners are told OutProfile changed, and then SetOutputMediaInfo refreshes the
                // output details from the updated Task.
                SetModified(false);
                OnPropertyChanged(() => OutProfile);
                SetOutputMediaInfo();
            }
        }
    }
}
