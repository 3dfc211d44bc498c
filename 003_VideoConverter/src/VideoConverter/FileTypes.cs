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
                    "AIFF / AIFC",
                    "AMR",
                    "AU",
                    "FLAC",
                    "MP2",
                    "MP3",
                    "MPEG-4 audio / AAC",
                    "OGG audio",
                    "Sony Wave64",
                    NComm.LangHelper.GetLang("VideoFileTypes", "MPEG-4DTS"),
                    "WAV / BWF"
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
                    "Portable Network Graphics (PNG)"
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
                    "Audio Video Interleaved 3.0 (AVI)",
                    "AC3",
                    "AIFF / AIFC",
                    "Blu-ray disc (BDMV/M2TS)",
                    "Bonk audio (BNK)",
                    "Cinepak",
                    "Digital Video UHD/HD/SD ( DV )",
                    "AMR",
                    "AU",
                    "DV ( Iomega Buz Format )",
                    "DV ( Avid DV Format )",
                    "FLAC",
                    "MP2",
                    "MP3",
                    "MPEG-4 audio / AAC",
                    "Extended 3D ( E3D )",
                    "FFCap (FPS)",
                    "Flash Video (FLV)",
                    "H261 (H261)",
                    "H263 (H263)",
                    "H264 (H264)",
                    "OGG audio",
                    "Hochspezialisiertes-Videoformat (HVID)",
                    NComm.LangHelper.GetLang("VideoFileTypes", "MPEG-4DTS"),
                    "WAV / BWF"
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
                    "SubStation Alpha (SSA/ASS)"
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

            // An entry that is empty or does not start with "*." is appended after "|", and a "*."
            // entry after ";". For example, {"A", "*.b"} gives "|A;*.b". Trim removes only ';', so
            // a leading "|" stays.
            item = kind.Aggregate(string.Empty, (r, line) => {
                // A null entry also takes the "|" branch, so no StartsWith call is made on null.
                if (string.IsNullOrEmpty(line) || !line.StartsWith("*.")) {
                    return r = string.Format("{0}|{1}", r, line);
                }

                return r = string.Format("{0};{1}", r, line);
            }).Trim(";".ToCharArray());

            if (summary) {
                // The title text is looked up with the key "False" in the given section. The
                // summary reads as "title|patterns|item".
                result = string.Format("{0}|{1}|{2}", NComm.LangHelper.GetLang(title, false.ToString()), string.Join(",", kind.Aggregate(string.Empty, (r, line) => {
                    // Only "*." entries feed the summary. Labels and empty entries are skipped.
                    if (string.IsNullOrEmpty(line)) {
                        return r;
                    }

                    if (line.StartsWith("*.")) {
                        return r = string.Format("{0},{1}", r, line);
                    }

                    // Patterns are joined with ",", split again, deduplicated, filtered to drop
                    // "WAV / BWF", and ordered ignoring case. For example, {"*.b", "*.A", "*.b"}
                    // gives "*.A,*.b".
                    return r;
                }).Trim(",".ToCharArray()).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries).Distinct().Where(s => !"WAV / BWF".Equals(s)).OrderBy(s => s, StringComparer.OrdinalIgnoreCase)), item);

                return result;
            }

            // Without a summary, the result is just the per-entry string built above.
            result = item;

            return result;
        }

        #endregion

        #endregion
    }
}
