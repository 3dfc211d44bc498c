// Stand-in for the missing engine library AssemConverter.Media.FFMpeg: probing, frame grabs, GIF,
// audio replacement, joining and the font cache, handed to Debian's ffmpeg/ffprobe and fc-cache.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;

namespace AssemConverter.Media.FFMpeg
{
    public static class CommonClass
    {
        /// <summary>Held by the picture box while it is resized and by the player while it draws.</summary>
        public static object pic_lock = new object();

        /// <summary>Raised when InitFonts ends, with the Progress_EventData as sender.</summary>
        public static event VideoProgressEventHandler InitFish;

        /// <summary>The native libraries are ffmpeg/ffprobe on PATH here; a missing tool is only traced.</summary>
        public static void InitFFMpegDll(bool init)
        {
            foreach (var tool in new[] { FFTool.FFmpeg, FFTool.FFprobe })
            {
                if (FFTool.Run(tool, "-version", null, out string errors) != 0)
                    Trace.TraceError(tool + " is not available: " + errors);
            }
        }

        public static void FFMpegQuit()
        {
        }

        /// <summary>Probes task.in_file with ffprobe and fills the in_* fields, duration and streams; 0 = media, -1 = not.</summary>
        public static int CheckInputMedia(ConvertTask task, bool check)
        {
            var doc = FFTool.Probe(task.in_file);
            if (doc == null)
                return -1;
            var streams = doc.SelectNodes("/ffprobe/streams/stream").Cast<XmlNode>().ToList();
            var format = doc.SelectSingleNode("/ffprobe/format");
            var video = streams.FirstOrDefault(s => FFTool.Attr(s, "codec_type") == "video"
                && FFTool.Attr(s.SelectSingleNode("disposition"), "attached_pic") != "1");
            var audios = streams.Where(s => FFTool.Attr(s, "codec_type") == "audio").ToList();
            var subs = streams.Where(s => FFTool.Attr(s, "codec_type") == "subtitle").ToList();
            if (video == null && audios.Count == 0)
                return -1;

            string ext = Path.GetExtension(task.in_file);
            task.in_fname = !string.IsNullOrEmpty(ext) ? ext.ToLowerInvariant() : "." + (FFTool.Attr(format, "format_name") ?? "").Split(',')[0];
            task.duration = FFTool.DurationMicroseconds(doc);
            task.video_stream = video == null ? -1 : FFTool.AttrInt(video, "index");
            if (video != null)
            {
                task.in_reso_w = FFTool.AttrInt(video, "width");
                task.in_reso_h = FFTool.AttrInt(video, "height");
                task.in_vcname = FFTool.Attr(video, "codec_name");
                task.in_framerate = FFTool.Ratio(FFTool.Attr(video, "avg_frame_rate"), '/');
                if (task.in_framerate <= 0)
                    task.in_framerate = FFTool.Ratio(FFTool.Attr(video, "r_frame_rate"), '/');
                task.in_vbitrate = FFTool.AttrInt(video, "bit_rate");
                if (task.in_vbitrate <= 0)
                    task.in_vbitrate = Math.Max(0, FFTool.AttrInt(format, "bit_rate") - audios.Sum(a => FFTool.AttrInt(a, "bit_rate")));
                double dar = FFTool.Ratio(FFTool.Attr(video, "display_aspect_ratio"), ':');
                double sar = FFTool.Ratio(FFTool.Attr(video, "sample_aspect_ratio"), ':');
                task.in_display_aspect_ratio = dar > 0 ? dar : (task.in_reso_h > 0 ? task.in_reso_w * (sar > 0 ? sar : 1) / task.in_reso_h : double.NaN);
                task.in_rotate = Rotation(video);
            }
            task.audioList = audios.Select(ToStreamInfo).ToList();
            task.subList = subs.Select(ToStreamInfo).ToList();
            task.audio_stream = audios.Count == 0 ? -1 : FFTool.AttrInt(audios[0], "index");
            task.subtitle_stream = -1;
            if (audios.Count > 0)
            {
                var a = audios[0];
                task.in_acname = FFTool.Attr(a, "codec_name");
                task.in_abitrate = FFTool.AttrInt(a, "bit_rate");
                task.in_samplerate = FFTool.AttrInt(a, "sample_rate");
                task.in_channel_layout = FFTool.Attr(a, "channel_layout");
                if (string.IsNullOrEmpty(task.in_channel_layout))
                {
                    int channels = FFTool.AttrInt(a, "channels");
                    task.in_channel_layout = channels == 1 ? "mono" : channels == 2 ? "stereo" : channels + " channels";
                }
            }
            return 0;
        }

        private static StreamInfo ToStreamInfo(XmlNode s)
        {
            var language = s.SelectSingleNode("tag[@key='language']");
            return new StreamInfo
            {
                stream_index = FFTool.AttrInt(s, "index"),
                codec_name = FFTool.Attr(s, "codec_name"),
                language = FFTool.Attr(language, "value"),
                codec_id = AVCodecID.AV_CODEC_ID_NONE
            };
        }

        /// <summary>The turn a player applies: the "rotate" tag (clockwise) or the display matrix (counter-clockwise).</summary>
        private static RotateFlipType Rotation(XmlNode video)
        {
            double degrees = 0;
            var tag = video.SelectSingleNode("tag[@key='rotate']");
            var matrix = video.SelectSingleNode("side_data_list/side_data[@rotation]");
            if (tag != null)
                degrees = FFTool.AttrDouble(tag, "value");
            else if (matrix != null)
                degrees = -FFTool.AttrDouble(matrix, "rotation");
            switch ((((int)Math.Round(degrees / 90.0)) % 4 + 4) % 4)
            {
                case 1:
                    return RotateFlipType.Rotate90FlipNone;
                case 2:
                    return RotateFlipType.Rotate180FlipNone;
                case 3:
                    return RotateFlipType.Rotate270FlipNone;
                default:
                    return RotateFlipType.RotateNoneFlipNone;
            }
        }

        /// <summary>Length in microseconds, or -1 when the file is no media.</summary>
        public static long GetMediaDuration(string path, bool check)
        {
            var doc = FFTool.Probe(path);
            if (doc == null || doc.SelectSingleNode("/ffprobe/streams/stream") == null)
                return -1;
            return FFTool.DurationMicroseconds(doc);
        }

        /// <summary>Writes the frame at <paramref name="position"/> (microseconds) to <paramref name="outFile"/>; the extension picks the format.</summary>
        public static void CapturePicture(string inFile, string outFile, long position)
        {
            var args = FFTool.Join(new[] { "-y", "-hide_banner", "-v", "error", "-ss", FFTool.Seconds(Math.Max(0, position)), "-i", inFile,
                "-frames:v", "1", "-update", "1", "-f", "image2", outFile });
            if (FFTool.Run(FFTool.FFmpeg, args, null, out string errors) != 0)
                Trace.TraceError("Frame capture failed: " + errors);
        }

        /// <summary>The largest box of the given aspect (width/height) inside maxW x maxH, centred, with even sides.</summary>
        public static void GetCropRect(ref Rectangle rect, int maxW, int maxH, double aspect)
        {
            int w = maxW;
            int h = maxH;
            if (aspect > 0 && !double.IsInfinity(aspect) && maxH > 0)
            {
                if ((double)maxW / maxH > aspect)
                    w = (int)Math.Round(maxH * aspect);
                else
                    h = (int)Math.Round(maxW / aspect);
            }
            w = w / 2 * 2;
            h = h / 2 * 2;
            rect = new Rectangle((maxW - w) / 2, (maxH - h) / 2, w, h);
        }

        /// <summary>Makes an animated GIF (own palette) of the kept clips; progress goes through <paramref name="convert"/>.</summary>
        public static int VideoToGIF(InfoVideoToGIF info, VideoConvert convert)
        {
            if (info.video_stream < 0)
                return -1;
            var clips = (info.clip_time_list ?? new List<ClipTime>()).Where(c => c.clip_duration > 0).ToList();
            var graph = new List<string>();
            string v = "[0:" + info.video_stream + "]";
            if (clips.Count > 1)
            {
                graph.Add(v + "split=" + clips.Count + string.Concat(clips.Select((c, i) => "[s" + i + "]")));
                graph.Add(string.Concat(clips.Select((c, i) => "[s" + i + "]trim=start=" + FFTool.Seconds(c.start_time) + ":duration="
                    + FFTool.Seconds(c.clip_duration) + ",setpts=PTS-STARTPTS[t" + i + "];"))
                    + string.Concat(clips.Select((c, i) => "[t" + i + "]")) + "concat=n=" + clips.Count + ":v=1:a=0[cat]");
                v = "[cat]";
            }
            var chain = new List<string> { "fps=" + FFTool.Num(info.out_framerate > 0 ? Math.Min(info.out_framerate, 50) : 10) };
            if (info.out_reso_w > 0 && info.out_reso_h > 0)
                chain.Add("scale=" + info.out_reso_w + ":" + info.out_reso_h + ":flags=lanczos");
            chain.Add("split[g1][g2]");
            graph.Add(v + string.Join(",", chain));
            graph.Add("[g1]palettegen[pal]");
            graph.Add("[g2][pal]paletteuse[gif]");
            var args = new List<string> { "-y", "-hide_banner", "-v", "error", "-nostats", "-progress", "pipe:1" };
            if (clips.Count == 1)
                args.AddRange(new[] { "-ss", FFTool.Seconds(clips[0].start_time), "-t", FFTool.Seconds(clips[0].clip_duration) });
            args.AddRange(new[] { "-i", info.in_file, "-filter_complex", string.Join(";", graph), "-map", "[gif]", "-f", "gif", info.out_file });
            long us = clips.Count > 0 ? clips.Sum(c => c.clip_duration) : info.duration;
            return (convert ?? new VideoConvert()).Run(FFTool.Join(args), us / 1000000.0);
        }

        /// <summary>Converts the task with its audio replaced by task.external_audioinfo.</summary>
        public static int ContactVideoAndAudio(ConvertTask task, VideoProgressEventHandler handler, ref VideoConvert convert, bool shortest)
        {
            if (convert == null)
                convert = new VideoConvert();
            if (handler != null)
                convert.VideoConvertProgressEvent += handler;
            convert.Shortest = shortest;
            convert.ResourceCleanupRegister(task);
            return convert.VideoConvertInit(task);
        }

        /// <summary>Joins the parts in order: stream copy when they match, else re-encoded to the first part's shape.</summary>
        public static void ContactFiles(string outFile, List<string> parts)
        {
            if (parts == null || parts.Count == 0)
                return;
            var probes = parts.Select(FFTool.Probe).ToList();
            if (probes.Any(d => d == null))
            {
                Trace.TraceError("Join: a part is no media.");
                return;
            }
            var shapes = probes.Select(Shape).ToList();
            if (shapes.All(s => s == shapes[0]) && ConcatCopy(outFile, parts) == 0)
                return;
            ConcatEncode(outFile, parts, probes);
        }

        private static string Shape(XmlDocument doc)
        {
            return string.Join("|", doc.SelectNodes("/ffprobe/streams/stream").Cast<XmlNode>()
                .Where(s => FFTool.Attr(s, "codec_type") == "video" || FFTool.Attr(s, "codec_type") == "audio")
                .Select(s => string.Join(",", new[] { "codec_type", "codec_name", "width", "height", "pix_fmt", "sample_rate", "channels" }.Select(n => FFTool.Attr(s, n)))));
        }

        private static int ConcatCopy(string outFile, List<string> parts)
        {
            string list = Path.GetTempFileName();
            try
            {
                File.WriteAllLines(list, parts.Select(p => "file '" + Path.GetFullPath(p).Replace("'", "'\\''") + "'"), new UTF8Encoding(false));
                var args = FFTool.Join(new[] { "-y", "-hide_banner", "-v", "error", "-f", "concat", "-safe", "0", "-i", list, "-map", "0", "-c", "copy", outFile });
                int rc = FFTool.Run(FFTool.FFmpeg, args, null, out string errors);
                if (rc != 0)
                    Trace.TraceError("Join by copy failed: " + errors);
                return rc;
            }
            finally
            {
                File.Delete(list);
            }
        }

        private static void ConcatEncode(string outFile, List<string> parts, List<XmlDocument> probes)
        {
            var firstVideo = probes[0].SelectSingleNode("/ffprobe/streams/stream[@codec_type='video']");
            bool video = probes.All(d => d.SelectSingleNode("/ffprobe/streams/stream[@codec_type='video']") != null);
            bool audio = probes.All(d => d.SelectSingleNode("/ffprobe/streams/stream[@codec_type='audio']") != null);
            int w = FFTool.AttrInt(firstVideo, "width") / 2 * 2;
            int h = FFTool.AttrInt(firstVideo, "height") / 2 * 2;
            double fps = FFTool.Ratio(FFTool.Attr(firstVideo, "avg_frame_rate"), '/');
            var args = new List<string> { "-y", "-hide_banner", "-v", "error" };
            var graph = new StringBuilder();
            var inputs = new StringBuilder();
            for (int i = 0; i < parts.Count; i++)
            {
                args.AddRange(new[] { "-i", parts[i] });
                if (video)
                {
                    graph.Append("[" + i + ":v:0]scale=" + w + ":" + h + ":force_original_aspect_ratio=decrease:force_divisible_by=2,pad=" + w + ":" + h
                        + ":(ow-iw)/2:(oh-ih)/2,setsar=1" + (fps > 0 ? ",fps=" + FFTool.Num(fps) : "") + ",format=yuv420p[v" + i + "];");
                    inputs.Append("[v" + i + "]");
                }
                if (audio)
                {
                    graph.Append("[" + i + ":a:0]aresample=48000,aformat=channel_layouts=stereo[a" + i + "];");
                    inputs.Append("[a" + i + "]");
                }
            }
            graph.Append(inputs + "concat=n=" + parts.Count + ":v=" + (video ? 1 : 0) + ":a=" + (audio ? 1 : 0) + (video ? "[v]" : "") + (audio ? "[a]" : ""));
            args.AddRange(new[] { "-filter_complex", graph.ToString() });
            if (video)
                args.AddRange(new[] { "-map", "[v]" });
            if (audio)
                args.AddRange(new[] { "-map", "[a]" });
            args.Add(outFile);
            if (FFTool.Run(FFTool.FFmpeg, FFTool.Join(args), null, out string errors) != 0)
                Trace.TraceError("Join failed: " + errors);
        }

        /// <summary>Builds the fontconfig cache that the subtitles filter (libass) uses, then raises InitFish.</summary>
        public static void InitFonts()
        {
            int rc = FFTool.Run("fc-cache", "", null, out string errors);
            if (rc != 0)
                Trace.TraceError("fc-cache failed: " + errors);
            InitFish?.Invoke(new Progress_EventData { taskstate = rc == 0 ? Taskstate.TASK_FINISH : Taskstate.TASK_ERROR }, EventArgs.Empty);
        }

        /// <summary>The first &lt;cachedir&gt; of a fonts.conf, with "~" and prefix="xdg" resolved; fontconfig's default otherwise.</summary>
        public static string GetFontCachePath(string fontsConfPath)
        {
            string home = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile);
            string xdgCache = Environment.GetEnvironmentVariable("XDG_CACHE_HOME");
            if (string.IsNullOrEmpty(xdgCache))
                xdgCache = Path.Combine(home, ".cache");
            try
            {
                var doc = new XmlDocument { XmlResolver = null };
                doc.Load(new XmlTextReader(fontsConfPath) { DtdProcessing = DtdProcessing.Ignore });
                var node = doc.SelectSingleNode("//cachedir");
                string dir = node?.InnerText.Trim();
                if (!string.IsNullOrEmpty(dir))
                {
                    if (FFTool.Attr(node, "prefix") == "xdg")
                        return Path.Combine(xdgCache, dir);
                    if (dir.StartsWith("~"))
                        return home + dir.Substring(1);
                    return dir;
                }
            }
            catch (Exception ex)
            {
                Trace.TraceError("fonts.conf unreadable: " + ex.Message);
            }
            return Path.Combine(xdgCache, "fontconfig");
        }
    }
}
