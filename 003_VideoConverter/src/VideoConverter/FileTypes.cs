using System;
using System.Linq;

using NComm = CommonUtility;

namespace VideoConverter {
    /// <summary>
    /// Static lists of file-type labels per group, and the dialog filter strings built from them.
    /// Each list property returns a new array on every read, so changing one array does not affect
    /// later reads.
    /// </summary>
    public static class FileTypes {

        #region «提供»

        #region Audios

        /// <summary>
        /// 取得 Audios 檔案格式陣列。
        /// </summary>
        /// <returns>回傳字串陣列。</returns>
        public static string[] Audios {
            // Localised entries are looked up on every read, so the text follows the language
            // active at that moment.
            get {
                return new string[] {
                    "AC3",
                    "*.ac3",
                    "AIFF / AIFC",
                    "*.aif",
                    "*.aiff",
                    "*.aifc",
                    "AMR",
                    "*.amr",
                    "AU",
                    "*.au",
                    "FLAC",
                    "*.flac",
                    "MP2",
                    "*.mp2",
                    "MP3",
                    "*.mp3",
                    "MPEG-4 audio / AAC",
                    "*.mp4",
                    "*.m4a",
                    "*.aac",
                    "OGG audio",
                    "*.ogg",
                    "*.oga",
                    "Sony Wave64",
                    "*.w64",
                    NComm.LangHelper.GetLang("VideoFileTypes", "MPEG-4DTS"),
                    "*.dts",
                    "WAV / BWF",
                    "*.wav"
                };
            }
        }

        #endregion

        #region Images

        /// <summary>
        /// 取得 Images 檔案格式陣列。
        /// </summary>
        /// <returns>回傳字串陣列。</returns>
        public static string[] Images {
            get {
                return new string[] {
                    NComm.LangHelper.GetLang("VideoFileTypes", "Bitmap"),
                    "*.bmp",
                    "Portable Network Graphics (PNG)",
                    "*.png"
                };
            }
        }

        #endregion

        #region Medias

        /// <summary>
        /// 取得 Medias 檔案格式陣列。
        /// </summary>
        /// <returns>回傳字串陣列。</returns>
        public static string[] Medias {
            get {
                return new string[] {
                    "Audio Video Interleaved (AVI)",
                    "*.avi",
                    "Audio Video Interleaved 3.0 (AVI)",
                    "*.divx",
                    "AC3",
                    "*.ac3",
                    "AIFF / AIFC",
                    "*.aif",
                    "*.aiff",
                    "*.aifc",
                    "Blu-ray disc (BDMV/M2TS)",
                    "*.m2ts",
                    "*.mts",
                    "Bonk audio (BNK)",
                    "*.bnk",
                    "Cinepak",
                    "*.cpk",
                    "Digital Video UHD/HD/SD ( DV )",
                    "*.dv",
                    "AMR",
                    "*.amr",
                    "AU",
                    "*.au",
                    "DV ( Iomega Buz Format )",
                    "*.dif",
                    "DV ( Avid DV Format )",
                    "*.avd",
                    "FLAC",
                    "*.flac",
                    "MP2",
                    "*.mp2",
                    "MP3",
                    "*.mp3",
                    "MPEG-4 audio / AAC",
                    "*.mp4",
                    "*.m4a",
                    "*.aac",
                    "Extended 3D ( E3D )",
                    "*.e3d",
                    "FFCap (FPS)",
                    "*.fps",
                    "Flash Video (FLV)",
                    "*.flv",
                    "H261 (H261)",
                    "*.h261",
                    "H263 (H263)",
                    "*.h263",
                    "H264 (H264)",
                    "*.h264",
                    "OGG audio",
                    "*.ogg",
                    "*.oga",
                    "Hochspezialisiertes-Videoformat (HVID)",
                    "*.hvid",
                    NComm.LangHelper.GetLang("VideoFileTypes", "MPEG-4DTS"),
                    "*.dts",
                    "WAV / BWF",
                    "*.wav"
                };
            }
        }

        #endregion

        #region Subtitles

        /// <summary>
        /// 取得 Subtitles 檔案格式陣列。
        /// </summary>
        /// <returns>回傳字串陣列。</returns>
        public static string[] Subtitles {
            get {
                return new string[] {
                    NComm.LangHelper.GetLang("VideoFileTypes", "SubRipSubtitle"),
                    "*.srt",
                    "SubStation Alpha (SSA/ASS)",
                    "*.ssa",
                    "*.ass"
                };
            }
        }

        #endregion

        #endregion

        #region 方法

        #region GetAudiosFilter

        /// <summary>
        /// 取得 Audios 檔案格式字串。
        /// </summary>
        /// <param name="summary">是否含自動偵測項目。</param>
        /// <returns>回傳字串。</returns>
        public static string GetAudiosFilter(bool summary = true) {
            return GetAudiosFilter("SummaryAudioFormat", Audios, summary);
        }

        #endregion

        #region GetImagesFilter

        /// <summary>
        /// 取得 Images 檔案格式字串。
        /// </summary>
        /// <param name="summary">是否含自動偵測項目。</param>
        /// <returns>回傳字串。</returns>
        public static string GetImagesFilter(bool summary = true) {
            // Images and subtitles take their summary title from the "VideoFileTypes" section, not
            // from a group-specific summary key.
            return GetAudiosFilter("VideoFileTypes", Images, summary);
        }

        #endregion

        #region GetMediasFilter

        /// <summary>
        /// 取得 Medias 檔案格式字串。
        /// </summary>
        /// <param name="summary">是否含自動偵測項目。</param>
        /// <returns>回傳字串。</returns>
        public static string GetMediasFilter(bool summary = true) {
            return GetAudiosFilter("SummaryMediaFormat", Medias, summary);
        }

        #endregion

        #region GetSubtitlesFilter

        /// <summary>
        /// 取得 Subtitles 檔案格式字串。
        /// </summary>
        /// <param name="summary">是否含自動偵測項目。</param>
        /// <returns>回傳字串。</returns>
        public static string GetSubtitlesFilter(bool summary = true) {
            // This uses the same "VideoFileTypes" title section as images.
            return GetAudiosFilter("VideoFileTypes", Subtitles, summary);
        }

        #endregion

        #region GetAudiosFilter

        /// <summary>
        /// 取得檔案格式字串。
        /// </summary>
        /// <param name="title">自動偵測項目名稱。</param>
        /// <param name="kind">檔案格式陣列。</param>
        /// <param name="summary">是否含自動偵測項目。</param>
        /// <returns>回傳字串。</returns>
        private static string GetAudiosFilter(string title, string[] kind, bool summary = true) {
            // Shared builder for all groups; kind must not be null, because Aggregate would throw.
            string result = string.Empty;
            string item = string.Empty;

            // An entry that is empty or does not start with "*." is a label and is appended after "|".
            // A label's first "*." entry follows it after "|", further ones after ";". For example,
            // {"A", "*.b", "*.c"} gives "|A|*.b;*.c". Trim removes only ';', so a leading "|" stays.
            item = kind.Aggregate(string.Empty, (r, line) => {
                // A null entry also takes the "|" branch, so no StartsWith call is made on null.
                if (string.IsNullOrEmpty(line) || !line.StartsWith("*.")) {
                    return r = string.Format("{0}|{1}", r, line);
                }

                return r = string.Format(r.Substring(r.LastIndexOf('|') + 1).StartsWith("*.") ? "{0};{1}" : "{0}|{1}", r, line);
            }).Trim(";".ToCharArray());

            if (summary) {
                // The title text is looked up with the key "False" in the given section. The
                // summary reads as "title|patterns" followed by item, which starts with "|".
                result = string.Format("{0}|{1}{2}", NComm.LangHelper.GetLang(title, false.ToString()), string.Join(";", kind.Aggregate(string.Empty, (r, line) => {
                    // Only "*." entries feed the summary. Labels and empty entries are skipped.
                    if (string.IsNullOrEmpty(line)) {
                        return r;
                    }

                    if (line.StartsWith("*.")) {
                        return r = string.Format("{0},{1}", r, line);
                    }

                    // Patterns are joined with ",", split again, deduplicated, filtered to drop
                    // "WAV / BWF", ordered ignoring case and joined with ";". For example,
                    // {"*.b", "*.A", "*.b"} gives "*.A;*.b".
                    return r;
                }).Trim(",".ToCharArray()).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries).Distinct().Where(s => !"WAV / BWF".Equals(s)).OrderBy(s => s, StringComparer.OrdinalIgnoreCase)), item);

                return result;
            }

            // Without a summary, the result is the per-entry string built above, less its leading "|".
            result = item.TrimStart('|');

            return result;
        }

        #endregion

        #endregion
    }
}
