/*
 * Recomputes a conversion task's output settings from the first preset of the selected output
 * profile, falling back to the source's input values wherever the preset gives none, and then
 * derives the display values for the output. UpdateTask writes codec names, bitrates, resolution,
 * frame rate, channel layout, sample rate and quality flags into the shared Task object. Before
 * initialization it resets those fields and returns. After initialization it computes the output
 * duration, estimates the file size through OutputMediaFileInfo, and sets OutFormat, OutFileSize,
 * OutDuration and OutResolution.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Linq;
using AssemConverter.Media.FFMpeg;
using Framework.Helper;
using VideoConverter.ProfileManager;

namespace VideoConverter
{
    public partial class TaskItem : BindableBase
    {
        /// <summary>
        /// Reads and writes the backing field directly; the setter calls no change notification of
        /// BindableBase.
        /// </summary>
        public long OutputMediaFileSize
        {
            get { return outputMediaFileSize; }
            set { outputMediaFileSize = value; }
        }

        /// <summary>
        /// With b_Fake true the settings block is skipped, so only the duration, size, format and
        /// resolution values are refreshed from what Task already holds.
        /// </summary>
        void UpdateTask(bool b_Fake = false)
        {
            int nVal;
            if (!b_Fake)
            {
                // Output is audio-only when the source has no video stream (index -1) or when the
                // first preset has no video section.
                IsToAudio = Task.video_stream == -1
                    || (OutProfile != null && OutProfile.Presets != null && OutProfile.Presets.Any() && OutProfile.Presets[0].Video == null);

                // Before initialization the outputs are cleared with high quality and a qscale of
                // 1.0, and the method later returns before any derived values are built.
                if (!initialized)
                {
                    Task.out_vcname = null;
                    Task.out_vbitrate = 0;
                    Task.out_reso_w = 0;
                    Task.out_reso_h = 0;
                    Task.out_framerate = 0.0;
                    Task.out_acname = null;
                    Task.out_abitrate = 0;
                    Task.out_channel_layout = null;
                    Task.out_samplerate = 0;
                    Task.highquality = true;
                    Task.qscale = 1.0;
                }
                else if (OutProfile != null)
                {
                    // The profile extension names the output format, with the profile name as the
                    // fallback; a non-empty preset extension overrides both below.
                    Task.out_fname = string.IsNullOrEmpty(OutProfile.Extension) ? OutProfile.Name : OutProfile.Extension;
                    if (OutProfile.Presets != null && OutProfile.Presets.Any())
                    {
                        ProfilePreset profilePreset = OutProfile.Presets[0];
                        Task.out_fname = string.IsNullOrEmpty(profilePreset.Extension) ? Task.out_fname : profilePreset.Extension;
                        ProfileVideo profileVideo = profilePreset.Video;
                        ProfileAudio profileAudio = profilePreset.Audio;

                        if (profileVideo == null)
                        {
                            Task.out_vcname = null;
                            Task.out_vbitrate = 0;
                            Task.out_reso_w = 0;
                            Task.out_reso_h = 0;
                            Task.out_framerate = 0.0;
                        }
                        else
                        {
                            if (OriginalConvertTask != null)
                            {
                                // The video stream index is copied back from OriginalConvertTask
                                // whenever the preset has video.
                                Task.video_stream = OriginalConvertTask.video_stream;
                            }
                            // Codec lookup ignores case; a codec missing from CodecInfo.Codecs
                            // leaves out_vcname null, otherwise the list's own spelling is stored.
                            CodecInfo videoCodec = CodecInfo.Codecs.FirstOrDefault((CodecInfo x) => string.Equals(x.Value, profileVideo.Codec, StringComparison.OrdinalIgnoreCase));
                            Task.out_vcname = videoCodec == null ? null : videoCodec.Value;
                            // A custom bitrate is used as given, while a preset bitrate is read as
                            // kbit/s and scaled, so "800" becomes 800000. A negative preset value
                            // becomes -1, and unparsable text keeps the input bitrate. checked
                            // throws OverflowException past the int range.
                            if (CustomVideoBitRate.HasValue)
                            {
                                nVal = CustomVideoBitRate.GetValueOrDefault();
                            }
                            else if (int.TryParse(profileVideo.BitRate, NumberStyles.Any, CultureInfo.InvariantCulture, out nVal))
                            {
                                nVal = ((nVal < 0) ? (-1) : checked(nVal * 1000));
                            }
                            else
                            {
                                nVal = Task.in_vbitrate;
                            }
                            Task.out_vbitrate = nVal;
                            // Width comes from the preset when it parses as an integer, otherwise
                            // from the source.
                            if (int.TryParse(profileVideo.Width, NumberStyles.Any, CultureInfo.InvariantCulture, out nVal))
                            {
                                Task.out_reso_w = nVal;
                            }
                            else
                            {
                                Task.out_reso_w = Task.in_reso_w;
                            }
                            if (string.Equals("<unreadable>", Task.out_fname, StringComparison.OrdinalIgnoreCase))
                            {
                                // Output height keeps the source aspect ratio for this one format
                                // and ignores the preset height. Example: width 640 from a
                                // 1920x1080 source gives floor(640*1080/1920) = 360. The product
                                // is computed in int before the cast. A source width of zero keeps
                                // the source height.
                                Task.out_reso_h = Task.in_reso_w > 0 ? checked((int)Math.Round(Math.Floor((double)(Task.out_reso_w * Task.in_reso_h) / (double)Task.in_reso_w))) : Task.in_reso_h;
                            }
                            else if (int.TryParse(profileVideo.Height, NumberStyles.Any, CultureInfo.InvariantCulture, out nVal))
                            {
                                Task.out_reso_h = nVal;
                            }
                            else
                            {
                                Task.out_reso_h = Task.in_reso_h;
                            }
                            // Cropping applies only when enabled, not merging, and the crop
                            // rectangle has a positive size. GetCropRect receives the output size
                            // and the crop aspect ratio, for example 1280/720 = 1.78, and its
                            // width and height replace the output resolution.
                            if (IsCrop && !ConverterManager.isMerge && Task.crop_rect.Width > 0 && Task.crop_rect.Height > 0)
                            {
                                Rectangle cropRect = default(Rectangle);
                                CommonClass.GetCropRect(ref cropRect, Task.out_reso_w, Task.out_reso_h, (double)Task.crop_rect.Width / Task.crop_rect.Height);
                                Task.out_reso_w = cropRect.Width;
                                Task.out_reso_h = cropRect.Height;
                            }
                            double dVal;
                            // Frame rate is parsed as a double with invariant culture, otherwise
                            // the input rate is kept.
                            if (double.TryParse(profileVideo.FrameRate, NumberStyles.Any, CultureInfo.InvariantCulture, out dVal))
                            {
                                Task.out_framerate = dVal;
                            }
                            else
                            {
                                Task.out_framerate = Task.in_framerate;
                            }
                        }

                        // A preset without audio clears every audio output field.
                        if (profileAudio == null)
                        {
                            Task.out_acname = null;
                            Task.out_abitrate = 0;
                            Task.out_channel_layout = null;
                            Task.out_samplerate = 0;
                        }
                        else
                        {
                            CodecInfo audioCodec = CodecInfo.Codecs.FirstOrDefault((CodecInfo x) => string.Equals(x.Value, profileAudio.Codec, StringComparison.OrdinalIgnoreCase));
                            Task.out_acname = audioCodec == null ? null : audioCodec.Value;
                            if (CustomAudioBitRate.HasValue)
                            {
                                nVal = CustomAudioBitRate.GetValueOrDefault();
                            }
                            else if (int.TryParse(profileAudio.BitRate, NumberStyles.Any, CultureInfo.InvariantCulture, out nVal))
                            {
                                // Same rule as video: preset kbit/s times 1000, so "128" gives
                                // 128000, and a negative value gives -1.
                                nVal = ((nVal < 0) ? (-1) : checked(nVal * 1000));
                            }
                            else
                            {
                                nVal = Task.in_abitrate;
                            }
                            Task.out_abitrate = nVal;
                            // Channel layout is matched case-insensitively against
                            // ChannelInfo.Channels; no match leaves it null.
                            ChannelInfo channelInfo = ChannelInfo.Channels.FirstOrDefault((ChannelInfo x) => string.Equals(x.Value, profileAudio.Channels, StringComparison.OrdinalIgnoreCase));
                            Task.out_channel_layout = channelInfo == null ? null : channelInfo.Value;
                            if (int.TryParse(profileAudio.SampleRate, NumberStyles.Any, CultureInfo.InvariantCulture, out nVal))
                            {
                                Task.out_samplerate = nVal;
                            }
                            else
                            {
                                Task.out_samplerate = Task.in_samplerate;
                            }
                        }
                    }
                    // A custom video bitrate forces quality to -1, so qscale is negative and
                    // highquality is false. Only Quality 1 sets highquality.
                    int quality = CustomVideoBitRate.HasValue ? -1 : Quality;
                    Task.highquality = quality == 1;
                    Task.qscale = (double)quality;
                }
            }

            // Nothing is derived before initialization, so the Out* display values are left
            // untouched.
            if (!initialized)
            {
                return;
            }

            long ticks;
            // Clip durations are multiplied by 10 to get 100 ns ticks, so they are treated as
            // microseconds: 5000000 gives 50000000 ticks, which is 5 s. Without clips, the input
            // duration is divided by pts_rate.
            if (Task.clip_time_list != null && Task.clip_time_list.Any())
            {
                ticks = checked(Task.clip_time_list.Sum((ClipTime x) => x.duration_time) * 10L);
            }
            else
            {
                TimeSpan inDuration = InDuration;
                ticks = Convert.ToInt64(inDuration.Ticks / Task.pts_rate);
            }
            TimeSpan duration = TimeSpan.FromTicks(ticks);
            // Audio-only output zeroes the video fields. Bitrates go back to kbit/s with rounding,
            // so 128000 gives 128. The video bitrate counts only when qscale is negative, which
            // means a custom bitrate or a negative Quality.
            OutputMediaFileInfo outputMediaFileInfo = new OutputMediaFileInfo
            {
                Width = (IsToAudio ? 0 : Task.out_reso_w),
                Height = (IsToAudio ? 0 : Task.out_reso_h),
                Framerate = (IsToAudio ? 0.0 : Task.out_framerate),
                Duration = duration.TotalSeconds,
                Audio_bitrate = checked((int)Math.Round(Task.out_abitrate / 1000.0)),
                Video_bitrate = checked((int)Math.Round((!IsToAudio && !(Task.qscale >= 0.0)) ? (Task.out_vbitrate / 1000.0) : 0.0)),
                ACodec_name = Task.out_acname,
                VCodec_name = Task.out_vcname
            };
            // Takes the first preset's audio section for the channel display below, or null when
            // the profile has no presets.
            ProfileAudio outAudio = (OutProfile != null && OutProfile.Presets != null && OutProfile.Presets.Any()) ? OutProfile.Presets[0].Audio : null;
            // A null format name is shown as an empty string, upper-cased.
            OutFormat = (Task.out_fname ?? string.Empty).ToUpper();
            // OutputSize is treated as megabytes and converted to bytes, so 2.5 gives 2621440.
            OutFileSize = Convert.ToInt64(outputMediaFileInfo.OutputSize * 1024.0 * 1024.0);
            OutDuration = duration;
            string resolution;
            // Video output shows width and height. Audio-only output shows the preset's channel
            // setting through DisplayString, or the stored channel layout when there is no preset
            // audio.
            if (!IsToAudio)
            {
                resolution = string.Format("<unreadable>", Task.out_reso_w, Task.out_reso_h);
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
