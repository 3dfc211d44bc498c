// Stand-in for the missing engine library AssemConverter.Media.FFMpeg: the data types the program
// exchanges with it. The real work is handed to Debian's ffmpeg/ffprobe (see CommonClass,
// VideoConvert); these are plain records with the names and units the callers use.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace AssemConverter.Media.FFMpeg
{
    /// <summary>One conversion job: the probed input (in_*), the output settings (out_*) and the edits.</summary>
    [Serializable]
    public class ConvertTask
    {
        // Input side, filled by CommonClass.CheckInputMedia.
        public string in_file;
        public string in_fname;
        public int in_reso_w;
        public int in_reso_h;
        public double in_framerate;
        public int in_vbitrate;
        public int in_abitrate;
        public int in_samplerate;
        public string in_vcname;
        public string in_acname;
        public string in_channel_layout;
        public double in_display_aspect_ratio;
        public RotateFlipType in_rotate = RotateFlipType.RotateNoneFlipNone;
        /// <summary>Input length in microseconds.</summary>
        public long duration;
        public int video_stream = -1;
        public int audio_stream = -1;
        public int subtitle_stream = -1;
        public List<StreamInfo> audioList = new List<StreamInfo>();
        public List<StreamInfo> subList = new List<StreamInfo>();

        // Output side. Bitrates are bit/s, -1 = automatic; a null codec drops that stream.
        public string out_file;
        public string out_fname;
        public string out_vcname;
        public string out_acname;
        public int out_vbitrate;
        public int out_abitrate;
        public int out_reso_w;
        public int out_reso_h;
        public double out_framerate;
        public int out_samplerate;
        public string out_channel_layout;
        /// <summary>Quality mode when &gt;= 0 (the bitrate is then ignored).</summary>
        public double qscale = -1;
        public bool highquality;
        public string Threads = "0";

        // Edits.
        public Rectangle crop_rect;
        public string aspect_ratio;
        public int transpose;
        public bool hflip;
        public bool vflip;
        public int brightness;
        public int contrast;
        public int saturation;
        public int volume = 100;
        /// <summary>Audio offset in microseconds, as FormEdit stores it (the delay negated): below 0 the sound starts later.</summary>
        public long adelay;
        public double pts_rate = 1.0;
        public List<ClipTime> clip_time_list = new List<ClipTime>();
        public string warter_img_path;
        public Rectangle Water_rect;
        public SubtitleInfo sub_info;
        public ExternalAudioInfo external_audioinfo;
        public ConcatType concat_type;

        // Player side.
        public bool change;
        public double hardware_seek;
        [NonSerialized]
        private VideoPlayClass video_play_class;

        internal void AttachPlayer(VideoPlayClass player)
        {
            video_play_class = player;
        }
    }

    /// <summary>One kept segment, in microseconds.</summary>
    [Serializable]
    public class ClipTime
    {
        public long start_time;
        public long clip_duration;

        public long duration => clip_duration;
        public long duration_time => clip_duration;
        public long Duration => clip_duration;
        public long Left => start_time;
        public long Right => start_time + clip_duration;
    }

    [Serializable]
    public class StreamInfo
    {
        public int stream_index;
        public string language;
        public string codec_name;
        public AVCodecID codec_id;
    }

    [Serializable]
    public class ExternalAudioInfo
    {
        public string audio_path;
        /// <summary>Microseconds.</summary>
        public long duration;

        public ExternalAudioInfo(string audio_path, long duration)
        {
            this.audio_path = audio_path;
            this.duration = duration;
        }
    }

    [Serializable]
    public class SubtitleInfo
    {
        public string sub_temp_path;
        public string subtitles_path;
        public string subtitles_type;
        public FontParam subtitle_params;
        /// <summary>Windows code page of the subtitle text; -1 = detect.</summary>
        public int codec_page = -1;
    }

    /// <summary>ASS style fields, as text; they become the subtitles filter's force_style.</summary>
    [Serializable]
    public struct FontParam
    {
        public string pFontname;
        public string pFontSize;
        public string pPrimaryColour;
        public string pOutlineColour;
        public string pBackColour;
        public string pBorderStyle;
        public string pOutLine;
        public string pShadow;
        public string pBold;
        public string pItalic;
        public string pUnderline;
        public string pStrikeOut;
        public string pAlignment;
        public string pMarginV;
    }

    public enum AVCodecID
    {
        AV_CODEC_ID_NONE = 0
    }

    public enum ConcatType
    {
        None,
        VideoAndAudio
    }

    public enum Taskstate
    {
        TASK_PREPARE,
        TASK_PROCESS,
        TASK_PAUSE,
        TASK_FINISH,
        TASK_ERROR,
        TASK_CACHING,
        TASK_INIT_FINISH
    }

    /// <summary>Progress report: times in seconds, elapsed/remaining in milliseconds.</summary>
    public class Progress_EventData
    {
        public double currentTime;
        public double duration;
        public long elapsed_time;
        public long remaining_time;
        public Taskstate taskstate;
    }

    public delegate void VideoProgressEventHandler(Progress_EventData data, EventArgs e);

    public class InfoVideoToGIF
    {
        public string in_file;
        public string out_file;
        public int video_stream;
        public long duration;
        public int out_reso_w;
        public int out_reso_h;
        public double out_framerate;
        public List<ClipTime> clip_time_list;

        public InfoVideoToGIF(string in_file, string out_file, int video_stream, long duration, int out_reso_w, int out_reso_h, double out_framerate, List<ClipTime> clip_time_list)
        {
            this.in_file = in_file;
            this.out_file = out_file;
            this.video_stream = video_stream;
            this.duration = duration;
            this.out_reso_w = out_reso_w;
            this.out_reso_h = out_reso_h;
            this.out_framerate = out_framerate;
            this.clip_time_list = clip_time_list;
        }
    }

    /// <summary>
    /// Output size estimate: (video + audio bitrate) x duration. Bitrates are kbit/s, Duration is
    /// seconds, sizes are MB. A video bitrate of 0 (quality mode) is estimated from the picture
    /// size at 0.1 bit per pixel; the size range spans 0.02 to 0.4 bit per pixel.
    /// </summary>
    public class OutputMediaFileInfo
    {
        private const double DefaultBitsPerPixel = 0.1;
        private const double MinBitsPerPixel = 0.02;
        private const double MaxBitsPerPixel = 0.4;
        private const double DefaultAudioKbps = 128;

        public int Width;
        public int Height;
        public double Framerate;
        public double Duration;
        public int Audio_bitrate;
        public int Video_bitrate;
        public string ACodec_name;
        public string VCodec_name;

        private bool HasVideo => Width > 0 && Height > 0;

        private double AudioKbps => Audio_bitrate > 0 ? Audio_bitrate : (ACodec_name != null ? DefaultAudioKbps : 0);

        private double VideoKbps(double bitsPerPixel)
        {
            if (!HasVideo)
                return 0;
            double fps = Framerate > 0 ? Framerate : 25;
            return Width * (double)Height * fps * bitsPerPixel / 1000.0;
        }

        private double ToMegabytes(double kbps) => Duration > 0 ? kbps * 1000.0 * Duration / 8.0 / 1048576.0 : 0;

        public double OutputSize
        {
            get => ToMegabytes((Video_bitrate > 0 ? Video_bitrate : VideoKbps(DefaultBitsPerPixel)) + AudioKbps);
            set
            {
                if (Duration <= 0 || value <= 0)
                    return;
                double total = value * 1048576.0 * 8.0 / 1000.0 / Duration;
                if (!HasVideo)
                {
                    Audio_bitrate = (int)Math.Round(total);
                    Video_bitrate = 0;
                    return;
                }
                // Audio keeps its rate unless that would leave less than half for the picture.
                double audio = Math.Min(AudioKbps, total / 2);
                Audio_bitrate = (int)Math.Round(audio);
                Video_bitrate = Math.Max(1, (int)Math.Round(total - audio));
            }
        }

        public double MinVideoOutputSize => ToMegabytes(VideoKbps(MinBitsPerPixel) + AudioKbps);

        public double MaxVideoOutputSize => ToMegabytes(VideoKbps(MaxBitsPerPixel) + AudioKbps);
    }
}
