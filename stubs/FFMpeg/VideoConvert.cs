// Stand-in for the missing engine library AssemConverter.Media.FFMpeg: the converter. It builds an
// ffmpeg command line from a ConvertTask and hands the work to Debian's ffmpeg, reading
// "-progress pipe:1" for the progress events.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace AssemConverter.Media.FFMpeg
{
    public class VideoConvert
    {
        private readonly object sync = new object();
        private readonly List<string> cleanupFiles = new List<string>();
        private Process process;
        private bool stopped;

        /// <summary>With external audio, the output ends with the shorter of picture and sound.</summary>
        internal bool Shortest = true;

        public event VideoProgressEventHandler VideoConvertProgressEvent;

        /// <summary>Registers the job's temporary files (the rendered watermark) for deletion when the job ends.</summary>
        public void ResourceCleanupRegister(ConvertTask task)
        {
            if (task != null && !string.IsNullOrEmpty(task.warter_img_path))
                cleanupFiles.Add(task.warter_img_path);
        }

        /// <summary>Runs the whole conversion; 0 when done, -1 on failure, -2 when stopped.</summary>
        public int VideoConvertInit(ConvertTask task)
        {
            try
            {
                return Run(BuildArguments(task), OutputSeconds(task));
            }
            finally
            {
                foreach (var file in cleanupFiles)
                {
                    try
                    {
                        File.Delete(file);
                    }
                    catch (Exception)
                    {
                    }
                }
                cleanupFiles.Clear();
            }
        }

        /// <summary>Ends the running ffmpeg (asks it to quit, then kills it); VideoConvertInit then returns.</summary>
        public void StopConvert()
        {
            Process p;
            lock (sync)
            {
                stopped = true;
                p = process;
            }
            if (p == null)
                return;
            try
            {
                p.StandardInput.Write('q');
                p.StandardInput.Flush();
                if (!p.WaitForExit(3000))
                    p.Kill();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>Output length in seconds: the kept clips, or the whole input, divided by the speed.</summary>
        internal static double OutputSeconds(ConvertTask t)
        {
            long us = t.clip_time_list != null && t.clip_time_list.Count > 0 ? t.clip_time_list.Sum(c => c.clip_duration) : t.duration;
            return us / 1000000.0 / (t.pts_rate > 0 ? t.pts_rate : 1.0);
        }

        /// <summary>The ffmpeg arguments for a task.</summary>
        public string BuildArguments(ConvertTask t)
        {
            var args = new List<string> { "-y", "-hide_banner", "-v", "error", "-nostats", "-progress", "pipe:1" };
            var external = t.external_audioinfo != null && !string.IsNullOrEmpty(t.external_audioinfo.audio_path) ? t.external_audioinfo : null;
            bool video = t.video_stream >= 0 && !string.IsNullOrEmpty(t.out_vcname);
            bool audio = !string.IsNullOrEmpty(t.out_acname) && (external != null || t.audio_stream >= 0);
            var clips = (t.clip_time_list ?? new List<ClipTime>()).Where(c => c.clip_duration > 0).ToList();
            string subtitles = video ? SubtitleFilter(t) : null;
            // One clip without burned subtitles is cut by input seeking; otherwise trim filters keep
            // the subtitle timing of the source.
            bool inputSeek = clips.Count == 1 && subtitles == null;
            if (inputSeek)
                args.AddRange(new[] { "-ss", FFTool.Seconds(clips[0].start_time), "-t", FFTool.Seconds(clips[0].clip_duration) });
            args.AddRange(new[] { "-i", t.in_file });
            int inputs = 1;
            int audioInput = 0;
            int watermarkInput = -1;
            if (audio && external != null)
            {
                audioInput = inputs++;
                args.AddRange(new[] { "-i", external.audio_path });
            }
            if (video && !string.IsNullOrEmpty(t.warter_img_path))
            {
                watermarkInput = inputs++;
                args.AddRange(new[] { "-i", t.warter_img_path });
            }

            var graph = new List<string>();
            string v = video ? "[0:" + t.video_stream + "]" : null;
            string a = audio ? (external != null ? "[" + audioInput + ":a:0]" : "[0:" + t.audio_stream + "]") : null;
            bool trimAudio = audio && external == null;
            // The picture edits and the burned subtitles go before the cuts, so the subtitles keep
            // the source timing and are drawn upright on the edited picture.
            var pre = video ? PictureFilters(t) : new List<string>();
            if (subtitles != null)
                pre.Add(subtitles);
            if (pre.Count > 0)
            {
                graph.Add(v + string.Join(",", pre) + "[vpre]");
                v = "[vpre]";
            }
            if (clips.Count > 0 && !inputSeek)
            {
                int n = clips.Count;
                var concatInputs = new StringBuilder();
                if (video && n > 1)
                    graph.Add(v + "split=" + n + string.Concat(Enumerable.Range(0, n).Select(i => "[vs" + i + "]")));
                if (trimAudio && n > 1)
                    graph.Add(a + "asplit=" + n + string.Concat(Enumerable.Range(0, n).Select(i => "[as" + i + "]")));
                for (int i = 0; i < n; i++)
                {
                    string range = "start=" + FFTool.Seconds(clips[i].start_time) + ":duration=" + FFTool.Seconds(clips[i].clip_duration);
                    if (video)
                    {
                        graph.Add((n > 1 ? "[vs" + i + "]" : v) + "trim=" + range + ",setpts=PTS-STARTPTS[vt" + i + "]");
                        concatInputs.Append("[vt" + i + "]");
                    }
                    if (trimAudio)
                    {
                        graph.Add((n > 1 ? "[as" + i + "]" : a) + "atrim=" + range + ",asetpts=PTS-STARTPTS[at" + i + "]");
                        concatInputs.Append("[at" + i + "]");
                    }
                }
                if (n > 1)
                {
                    graph.Add(concatInputs + "concat=n=" + n + ":v=" + (video ? 1 : 0) + ":a=" + (trimAudio ? 1 : 0)
                        + (video ? "[vcat]" : "") + (trimAudio ? "[acat]" : ""));
                    if (video)
                        v = "[vcat]";
                    if (trimAudio)
                        a = "[acat]";
                }
                else
                {
                    if (video)
                        v = "[vt0]";
                    if (trimAudio)
                        a = "[at0]";
                }
            }

            if (video)
            {
                var vf = SizeFilters(t);
                if (t.pts_rate > 0 && Math.Abs(t.pts_rate - 1.0) > 1e-6)
                    vf.Add("setpts=PTS/" + FFTool.Num(t.pts_rate));
                if (vf.Count > 0)
                {
                    graph.Add(v + string.Join(",", vf) + "[vf]");
                    v = "[vf]";
                }
                if (watermarkInput > 0)
                {
                    // The overlay picture is drawn at out_reso_w x out_reso_h; when the frame is
                    // turned it is stretched onto the frame, so the watermarks keep their places.
                    var frame = OutputFrame(t);
                    string mark = "[" + watermarkInput + ":v]";
                    if (!frame.IsEmpty && (Math.Abs(t.Water_rect.Width - frame.Width) > 1 || Math.Abs(t.Water_rect.Height - frame.Height) > 1))
                    {
                        graph.Add(mark + "scale=" + frame.Width + ":" + frame.Height + "[wm]");
                        mark = "[wm]";
                    }
                    graph.Add(v + mark + "overlay=" + t.Water_rect.X + ":" + t.Water_rect.Y + "[vo]");
                    v = "[vo]";
                }
            }
            if (audio)
            {
                var af = new List<string>();
                // adelay is the sound's delay negated (FormEdit stores -delay): below 0 the sound
                // comes later, above 0 it starts sooner.
                if (t.adelay < 0)
                    af.Add("adelay=delays=" + FFTool.Num(-t.adelay / 1000) + ":all=1");
                else if (t.adelay > 0)
                    af.Add("atrim=start=" + FFTool.Seconds(t.adelay) + ",asetpts=PTS-STARTPTS");
                if (t.pts_rate > 0 && Math.Abs(t.pts_rate - 1.0) > 1e-6)
                {
                    // atempo takes 0.5 to 100 per instance, so slower rates are chained.
                    double rate = t.pts_rate;
                    for (; rate < 0.5; rate /= 0.5)
                        af.Add("atempo=0.5");
                    af.Add("atempo=" + FFTool.Num(rate));
                }
                if (t.volume != 100)
                    af.Add("volume=" + FFTool.Num(Math.Max(0, t.volume) / 100.0));
                if (!string.IsNullOrEmpty(t.out_channel_layout) && !int.TryParse(t.out_channel_layout, out _))
                    af.Add("aformat=channel_layouts=" + t.out_channel_layout);
                if (af.Count > 0)
                {
                    graph.Add(a + string.Join(",", af) + "[af]");
                    a = "[af]";
                }
            }

            if (graph.Count > 0)
                args.AddRange(new[] { "-filter_complex", string.Join(";", graph) });
            if (video)
            {
                args.AddRange(new[] { "-map", MapLabel(v), "-c:v", t.out_vcname });
                args.AddRange(VideoQuality(t));
                if (t.out_framerate > 0)
                    args.AddRange(new[] { "-r", FFTool.Num(t.out_framerate) });
            }
            else
                args.Add("-vn");
            if (audio)
            {
                args.AddRange(new[] { "-map", MapLabel(a), "-c:a", t.out_acname });
                if (t.out_abitrate > 0)
                    args.AddRange(new[] { "-b:a", FFTool.Num(t.out_abitrate) });
                if (t.out_samplerate > 0)
                    args.AddRange(new[] { "-ar", FFTool.Num(t.out_samplerate) });
                if (int.TryParse(t.out_channel_layout, NumberStyles.Integer, CultureInfo.InvariantCulture, out int channels) && channels > 0)
                    args.AddRange(new[] { "-ac", FFTool.Num(channels) });
                if (external != null && Shortest && video)
                    args.Add("-shortest");
            }
            else
                args.Add("-an");
            args.Add("-sn");
            if (!string.IsNullOrEmpty(t.Threads))
                args.AddRange(new[] { "-threads", t.Threads });
            args.Add(t.out_file);
            return FFTool.Join(args);
        }

        /// <summary>An input stream label is mapped as "0:1", a filter output as "[vf]".</summary>
        private static string MapLabel(string label) => label.Contains(":") ? label.Trim('[', ']') : label;

        private static IEnumerable<string> VideoQuality(ConvertTask t)
        {
            string codec = t.out_vcname.ToLowerInvariant();
            bool x26x = codec.Contains("264") || codec.Contains("265") || codec.Contains("hevc");
            bool vpx = codec.Contains("vp8") || codec.Contains("vp9") || codec.Contains("vpx");
            var opts = new List<string>();
            if (t.qscale >= 0)
            {
                // Quality level 0/1 is the best; each step up costs about 5 CRF or 3 qscale steps.
                int level = (int)Math.Max(1, Math.Round(t.qscale));
                if (x26x || vpx)
                {
                    opts.AddRange(new[] { "-crf", FFTool.Num(Math.Min(51, 13 + 5 * level)) });
                    if (vpx)
                        opts.AddRange(new[] { "-b:v", "0" });
                }
                else
                    opts.AddRange(new[] { "-q:v", FFTool.Num(Math.Min(31, 1 + 3 * level)) });
            }
            else if (t.out_vbitrate > 0)
            {
                opts.AddRange(new[] { "-b:v", FFTool.Num(t.out_vbitrate) });
                // x264/x265 with an average rate alone fall well short of it on short clips (a size
                // target came out at 84%); a rate buffer of two seconds brings them near the target.
                if (x26x)
                    opts.AddRange(new[] { "-maxrate", FFTool.Num(t.out_vbitrate), "-bufsize", FFTool.Num(2L * t.out_vbitrate) });
            }
            if (x26x)
            {
                if (t.highquality)
                    opts.AddRange(new[] { "-preset", "slow" });
                opts.AddRange(new[] { "-pix_fmt", "yuv420p" });
            }
            return opts;
        }

        /// <summary>Crop, rotation, flips and colour: the edits that show in a preview frame too.</summary>
        internal static List<string> PictureFilters(ConvertTask t)
        {
            var vf = new List<string>();
            var crop = t.crop_rect;
            if (crop.Width > 0 && crop.Height > 0)
                vf.Add("crop=" + crop.Width + ":" + crop.Height + ":" + crop.X + ":" + crop.Y);
            // transpose counts counter-clockwise quarter turns (the edit dialog's left button adds
            // one); the flips apply to the turned picture.
            switch (Turns(t))
            {
                case 1:
                    vf.Add("transpose=cclock");
                    break;
                case 2:
                    vf.Add("hflip,vflip");
                    break;
                case 3:
                    vf.Add("transpose=clock");
                    break;
            }
            if (t.hflip)
                vf.Add("hflip");
            if (t.vflip)
                vf.Add("vflip");
            // The sliders run from -100 to 100 around 0: brightness maps onto -1..1, contrast and
            // saturation onto 0..2 around the neutral 1.
            if (t.brightness != 0 || t.contrast != 0 || t.saturation != 0)
                vf.Add("eq=brightness=" + FFTool.Num(Clamp(t.brightness / 100.0, -1, 1))
                    + ":contrast=" + FFTool.Num(Clamp(1 + t.contrast / 100.0, 0, 2))
                    + ":saturation=" + FFTool.Num(Clamp(1 + t.saturation / 100.0, 0, 3)));
            return vf;
        }

        private static int Turns(ConvertTask t) => ((t.transpose % 4) + 4) % 4;

        private static double Clamp(double value, double min, double max) => Math.Max(min, Math.Min(max, value));

        /// <summary>
        /// The output frame: out_reso_w x out_reso_h, turned to out_reso_h x out_reso_w when the edit
        /// turns the picture by an odd number of quarter turns; empty when the size is kept.
        /// </summary>
        internal static Size OutputFrame(ConvertTask t)
        {
            if (t.out_reso_w <= 0 || t.out_reso_h <= 0)
                return Size.Empty;
            int w = t.out_reso_w / 2 * 2;
            int h = t.out_reso_h / 2 * 2;
            return Turns(t) % 2 != 0 ? new Size(h, w) : new Size(w, h);
        }

        /// <summary>Display aspect, then the output size: the picture is fitted and letterboxed into OutputFrame.</summary>
        private static List<string> SizeFilters(ConvertTask t)
        {
            var vf = new List<string>();
            // aspect_ratio is measured on the stored picture, so it is applied only while the
            // picture is neither cropped nor turned (ffmpeg turns a tagged source by itself).
            bool turned = Turns(t) % 2 != 0 || t.in_rotate == RotateFlipType.Rotate90FlipNone || t.in_rotate == RotateFlipType.Rotate270FlipNone;
            if (t.crop_rect.IsEmpty && !turned && t.in_reso_w > 0 && t.in_reso_h > 0
                && double.TryParse(t.aspect_ratio, NumberStyles.Float, CultureInfo.InvariantCulture, out double aspect) && aspect > 0
                && Math.Abs(aspect - (double)t.in_reso_w / t.in_reso_h) > 0.01)
                vf.Add("scale=trunc(ih*" + FFTool.Num(aspect) + "/2)*2:ih,setsar=1");
            var frame = OutputFrame(t);
            if (!frame.IsEmpty)
            {
                int w = frame.Width;
                int h = frame.Height;
                vf.Add("scale=" + w + ":" + h + ":force_original_aspect_ratio=decrease:force_divisible_by=2,pad=" + w + ":" + h + ":(ow-iw)/2:(oh-ih)/2,setsar=1");
            }
            return vf;
        }

        /// <summary>The subtitles filter for an external file (sub_info) or a stream of the input (subtitle_stream).</summary>
        private static string SubtitleFilter(ConvertTask t)
        {
            var info = t.sub_info;
            string file = info == null ? null : (!string.IsNullOrEmpty(info.subtitles_path) ? info.subtitles_path : info.sub_temp_path);
            if (string.IsNullOrEmpty(file) && t.subtitle_stream >= 0)
                file = t.in_file;
            if (string.IsNullOrEmpty(file))
                return null;
            var sb = new StringBuilder("subtitles=filename=" + FFTool.FilterValue(file));
            if (string.Equals(file, t.in_file, StringComparison.OrdinalIgnoreCase) && t.subtitle_stream >= 0)
            {
                // si counts subtitle streams only.
                int si = t.subList == null ? -1 : t.subList.FindIndex(s => s.stream_index == t.subtitle_stream);
                sb.Append(":si=").Append(Math.Max(0, si));
            }
            if (info != null)
            {
                if (info.codec_page > 0)
                    sb.Append(":charenc=").Append(FFTool.FilterValue(info.codec_page == 65001 ? "UTF-8" : info.codec_page == 1200 ? "UTF-16LE" : "CP" + info.codec_page));
                string style = ForceStyle(info.subtitle_params, ScriptHeight(file) / (double)BurnHeight(t));
                if (style.Length > 0)
                    sb.Append(":force_style=").Append(FFTool.FilterValue(style));
            }
            return sb.ToString();
        }

        /// <summary>
        /// The style fields for force_style. FontSize and MarginV come in picture pixels; libass reads
        /// them in script units (the script's PlayResY over the picture height), so they are scaled by <paramref name="scale"/>.
        /// Alignment keeps the legacy SSA numbers the edit dialog writes (2 bottom, 6 top, 10 middle):
        /// Debian's libass 0.17 reads force_style's Alignment in that numbering.
        /// </summary>
        private static string ForceStyle(FontParam p, double scale)
        {
            if (scale > 0 && !double.IsInfinity(scale))
            {
                if (double.TryParse(p.pFontSize, NumberStyles.Float, CultureInfo.InvariantCulture, out double size))
                    p.pFontSize = FFTool.Num(Math.Round(size * scale, 2));
                if (double.TryParse(p.pMarginV, NumberStyles.Float, CultureInfo.InvariantCulture, out double margin))
                    p.pMarginV = FFTool.Num(Math.Round(margin * scale));
            }
            var fields = new[]
            {
                Tuple.Create("FontName", p.pFontname), Tuple.Create("FontSize", p.pFontSize),
                Tuple.Create("PrimaryColour", p.pPrimaryColour), Tuple.Create("OutlineColour", p.pOutlineColour),
                Tuple.Create("BackColour", p.pBackColour), Tuple.Create("BorderStyle", p.pBorderStyle),
                Tuple.Create("Outline", p.pOutLine), Tuple.Create("Shadow", p.pShadow),
                Tuple.Create("Bold", p.pBold), Tuple.Create("Italic", p.pItalic),
                Tuple.Create("Underline", p.pUnderline), Tuple.Create("StrikeOut", p.pStrikeOut),
                Tuple.Create("Alignment", p.pAlignment), Tuple.Create("MarginV", p.pMarginV)
            };
            return string.Join(",", fields.Where(f => !string.IsNullOrEmpty(f.Item2)).Select(f => f.Item1 + "=" + f.Item2));
        }

        /// <summary>Height of the picture the subtitles are drawn on: the source (set upright by ffmpeg when tagged), cropped, then turned.</summary>
        private static int BurnHeight(ConvertTask t)
        {
            bool tagged = t.in_rotate == RotateFlipType.Rotate90FlipNone || t.in_rotate == RotateFlipType.Rotate270FlipNone;
            var size = tagged ? new Size(t.in_reso_h, t.in_reso_w) : new Size(t.in_reso_w, t.in_reso_h);
            if (t.crop_rect.Width > 0 && t.crop_rect.Height > 0)
                size = t.crop_rect.Size;
            return Turns(t) % 2 != 0 ? size.Width : size.Height;
        }

        /// <summary>The script height libass scales by: PlayResY of an ASS/SSA file, else 288 (ffmpeg's header for converted text subtitles).</summary>
        private static int ScriptHeight(string file)
        {
            try
            {
                string ext = Path.GetExtension(file).ToLowerInvariant();
                if (File.Exists(file) && (ext == ".ass" || ext == ".ssa"))
                {
                    foreach (var line in File.ReadLines(file).TakeWhile(l => !l.StartsWith("[Events]", StringComparison.OrdinalIgnoreCase)))
                    {
                        if (line.StartsWith("PlayResY:", StringComparison.OrdinalIgnoreCase)
                            && int.TryParse(line.Substring(9).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out int height) && height > 0)
                            return height;
                    }
                }
            }
            catch (Exception)
            {
            }
            return 288;
        }

        /// <summary>Runs ffmpeg with the given arguments and reports its progress against <paramref name="seconds"/>.</summary>
        internal int Run(string arguments, double seconds)
        {
            var watch = Stopwatch.StartNew();
            Raise(Taskstate.TASK_PREPARE, 0, seconds, watch);
            var errors = new StringBuilder();
            var p = new Process { StartInfo = FFTool.StartInfo(FFTool.FFmpeg, arguments) };
            p.ErrorDataReceived += (s, e) =>
            {
                if (e.Data != null)
                    lock (errors) errors.AppendLine(e.Data);
            };
            try
            {
                lock (sync)
                {
                    if (stopped)
                    {
                        Raise(Taskstate.TASK_FINISH, 0, seconds, watch);
                        return -2;
                    }
                    p.Start();
                    process = p;
                }
            }
            catch (Exception ex)
            {
                Trace.TraceError("ffmpeg could not start: " + ex.Message);
                Raise(Taskstate.TASK_ERROR, 0, seconds, watch);
                return -1;
            }
            p.BeginErrorReadLine();
            double current = 0;
            string line;
            while ((line = p.StandardOutput.ReadLine()) != null)
            {
                if (line.StartsWith("out_time_us=", StringComparison.Ordinal)
                    && long.TryParse(line.Substring(12), NumberStyles.Integer, CultureInfo.InvariantCulture, out long us) && us >= 0)
                    current = us / 1000000.0;
                else if (line.StartsWith("progress=", StringComparison.Ordinal))
                    Raise(Taskstate.TASK_PROCESS, Math.Min(current, seconds), seconds, watch);
            }
            p.WaitForExit();
            int exitCode = p.ExitCode;
            bool wasStopped;
            lock (sync)
            {
                process = null;
                wasStopped = stopped;
            }
            p.Dispose();
            if (wasStopped)
            {
                Raise(Taskstate.TASK_FINISH, current, seconds, watch);
                return -2;
            }
            if (exitCode != 0)
            {
                lock (errors) Trace.TraceError("ffmpeg " + arguments + Environment.NewLine + errors);
                Raise(Taskstate.TASK_ERROR, current, seconds, watch);
                return -1;
            }
            Raise(Taskstate.TASK_FINISH, seconds, seconds, watch);
            return 0;
        }

        private void Raise(Taskstate state, double current, double seconds, Stopwatch watch)
        {
            var handler = VideoConvertProgressEvent;
            if (handler == null)
                return;
            long elapsed = watch.ElapsedMilliseconds;
            handler(new Progress_EventData
            {
                currentTime = current,
                duration = seconds,
                elapsed_time = elapsed,
                remaining_time = current > 0 && seconds > current ? (long)(elapsed * (seconds - current) / current) : 0,
                taskstate = state
            }, EventArgs.Empty);
        }
    }
}
