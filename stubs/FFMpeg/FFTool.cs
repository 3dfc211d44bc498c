// Stand-in for the missing engine library AssemConverter.Media.FFMpeg: runs Debian's
// ffmpeg/ffprobe as child processes (command-line quoting, probing to XML, plain runs).
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;

namespace AssemConverter.Media.FFMpeg
{
    internal static class FFTool
    {
        internal const string FFmpeg = "ffmpeg";
        internal const string FFprobe = "ffprobe";

        internal static string Num(double value) => value.ToString("0.######", CultureInfo.InvariantCulture);

        internal static string Num(long value) => value.ToString(CultureInfo.InvariantCulture);

        /// <summary>Seconds from microseconds, as ffmpeg reads them.</summary>
        internal static string Seconds(long microseconds) => Num(microseconds / 1000000.0);

        /// <summary>
        /// Quotes one argument for ProcessStartInfo.Arguments. Mono on Unix splits the string like a
        /// shell (a backslash escapes '\\' and '"' inside double quotes); Windows uses the C runtime's rules.
        /// </summary>
        internal static string Quote(string arg)
        {
            if (arg.Length > 0 && arg.IndexOfAny(new[] { ' ', '\t', '\n', '"', '\'', '\\' }) < 0)
                return arg;
            var sb = new StringBuilder("\"");
            if (Environment.OSVersion.Platform == PlatformID.Unix || Environment.OSVersion.Platform == PlatformID.MacOSX)
                return sb.Append(arg.Replace("\\", "\\\\").Replace("\"", "\\\"")).Append('"').ToString();
            int slashes = 0;
            foreach (char c in arg)
            {
                if (c == '\\')
                {
                    slashes++;
                    continue;
                }
                sb.Append('\\', c == '"' ? slashes * 2 + 1 : slashes);
                slashes = 0;
                sb.Append(c);
            }
            sb.Append('\\', slashes * 2);
            return sb.Append('"').ToString();
        }

        internal static string Join(IEnumerable<string> args) => string.Join(" ", args.Select(Quote));

        /// <summary>Escapes a filter option value, first for the option parser, then for the graph parser.</summary>
        internal static string FilterValue(string value)
        {
            return Escape(Escape(value, "\\':"), "\\'[],;");
        }

        private static string Escape(string value, string special)
        {
            var sb = new StringBuilder();
            foreach (char c in value)
            {
                if (special.IndexOf(c) >= 0)
                    sb.Append('\\');
                sb.Append(c);
            }
            return sb.ToString();
        }

        internal static ProcessStartInfo StartInfo(string exe, string args)
        {
            return new ProcessStartInfo(exe, args)
            {
                UseShellExecute = false,
                CreateNoWindow = true,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
                StandardOutputEncoding = Encoding.UTF8,
                StandardErrorEncoding = Encoding.UTF8
            };
        }

        /// <summary>Runs a tool to its end; stdout is handed to <paramref name="readOutput"/>, stderr is collected.</summary>
        internal static int Run(string exe, string args, Action<Stream> readOutput, out string errors)
        {
            var err = new StringBuilder();
            try
            {
                using (var p = new Process { StartInfo = StartInfo(exe, args) })
                {
                    p.ErrorDataReceived += (s, e) => { if (e.Data != null) lock (err) err.AppendLine(e.Data); };
                    p.Start();
                    p.StandardInput.Close();
                    p.BeginErrorReadLine();
                    if (readOutput != null)
                        readOutput(p.StandardOutput.BaseStream);
                    p.StandardOutput.ReadToEnd();
                    p.WaitForExit();
                    lock (err) errors = err.ToString();
                    return p.ExitCode;
                }
            }
            catch (Exception ex)
            {
                errors = ex.Message;
                return -1;
            }
        }

        /// <summary>ffprobe's format and streams as XML, or null when the file is no media.</summary>
        internal static XmlDocument Probe(string file)
        {
            if (string.IsNullOrEmpty(file) || !File.Exists(file))
                return null;
            XmlDocument doc = null;
            var args = Join(new[] { "-v", "error", "-show_format", "-show_streams", "-of", "xml", file });
            int rc = Run(FFprobe, args, s =>
            {
                var d = new XmlDocument();
                try
                {
                    d.Load(s);
                    doc = d;
                }
                catch (XmlException)
                {
                }
            }, out _);
            return rc == 0 ? doc : null;
        }

        internal static string Attr(XmlNode node, string name) => node?.Attributes?[name]?.Value;

        internal static double AttrDouble(XmlNode node, string name)
        {
            return double.TryParse(Attr(node, name), NumberStyles.Float, CultureInfo.InvariantCulture, out double v) ? v : 0;
        }

        internal static int AttrInt(XmlNode node, string name)
        {
            return int.TryParse(Attr(node, name), NumberStyles.Integer, CultureInfo.InvariantCulture, out int v) ? v : 0;
        }

        /// <summary>"30000/1001" or "16:9" as a number; 0 when unknown.</summary>
        internal static double Ratio(string text, char separator)
        {
            if (string.IsNullOrEmpty(text))
                return 0;
            var parts = text.Split(separator);
            if (parts.Length != 2)
                return 0;
            double.TryParse(parts[0], NumberStyles.Float, CultureInfo.InvariantCulture, out double a);
            double.TryParse(parts[1], NumberStyles.Float, CultureInfo.InvariantCulture, out double b);
            return b > 0 ? a / b : 0;
        }

        internal static long DurationMicroseconds(XmlDocument doc)
        {
            double seconds = AttrDouble(doc.SelectSingleNode("/ffprobe/format"), "duration");
            if (seconds <= 0)
            {
                foreach (XmlNode s in doc.SelectNodes("/ffprobe/streams/stream"))
                    seconds = Math.Max(seconds, AttrDouble(s, "duration"));
            }
            return (long)Math.Round(seconds * 1000000.0);
        }
    }
}
