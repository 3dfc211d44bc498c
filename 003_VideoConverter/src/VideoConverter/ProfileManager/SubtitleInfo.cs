/*
 * Describes one subtitle source for a conversion: the subtitle file path, a temporary path, the
 * subtitle type, font parameters and a code page. Instances compare by SubtitlesPath, ignoring
 * case. Implicit operators convert field by field to and from
 * AssemConverter.Media.FFMpeg.SubtitleInfo, so either form can be passed where the other is
 * expected.
 */
using AssemConverter.Media.FFMpeg;
using System;
using System.IO;
using System.Xml.Serialization;

namespace VideoConverter.ProfileManager
{
    [Serializable]
    public class SubtitleInfo : IEquatable<SubtitleInfo>
    {

        public int CodePage;
        public string SubTempPath;
        [CLSCompliant(false)]
        public FontParam SubtitleParams;
        public string SubtitlesPath;
        public string SubtitlesType;
        public SubtitleInfo()
        { }

        /// <summary>
        /// Two instances are equal when their SubtitlesPath values match by ordinal comparison
        /// ignoring case, so C:\Subs\A.srt equals c:\subs\a.srt. CodePage, SubtitlesType,
        /// SubTempPath and SubtitleParams are ignored, so entries that differ only in those count
        /// as duplicates.
        /// </summary>
        public bool Equals(SubtitleInfo other)
        {
            bool result;
            if (null != other)
            {
                if (ReferenceEquals(this, other))
                    result = true;
                else
                    result = string.Equals(SubtitlesPath, other.SubtitlesPath, StringComparison.OrdinalIgnoreCase);
            }
            else
                result = false;
            return result;
        }

        ///<summary>
        ///Returns true if current object is the same type as passed object. 
        ///Otherwise, returns false. This method overrides Object.Equals() method.
        ///</summary>
        public override bool Equals(object obj)
        {
            bool result;
            if (null != obj)
            {
                // The exact runtime type must match, so instances of a derived class never equal
                // base instances.
                if (ReferenceEquals(this, obj))
                    result = true;
                else if (obj.GetType() == this.GetType())
                    result = Equals((SubtitleInfo)obj);
                else
                    result = false;
            }
            else
                result = false;
            return result;
        }
        /// <summary>
        /// Hashes SubtitlesPath under the same case-insensitive rule as Equals. A null path hashes
        /// to 0.
        /// </summary>
        public override int GetHashCode()
        {
            int result;
            if (null != SubtitlesPath)
                result = StringComparer.OrdinalIgnoreCase.GetHashCode(SubtitlesPath);
            else
                result = 0;
            return result;
        }
        /// <summary>
        /// Delegates to the static object.Equals, which handles null on either side before calling
        /// the override, so two nulls compare equal.
        /// </summary>
        public static bool operator ==(SubtitleInfo left, SubtitleInfo right)
        {
            return Equals(left, right);
        }
        /// <summary>
        /// A null source converts to null. Otherwise each of the five fields is assigned to its
        /// snake_case counterpart in a new FFMpeg object, and SubtitleParams is assigned as it
        /// stands rather than rebuilt.
        /// </summary>
        [CLSCompliant(false)]
        public static implicit operator AssemConverter.Media.FFMpeg.SubtitleInfo(SubtitleInfo info)
        {
            AssemConverter.Media.FFMpeg.SubtitleInfo result;
            if (null != info)
            {
                result = new AssemConverter.Media.FFMpeg.SubtitleInfo
                                  {
                                      sub_temp_path = info.SubTempPath,
                                      subtitles_path = info.SubtitlesPath,
                                      subtitles_type = info.SubtitlesType,
                                      subtitle_params = info.SubtitleParams,
                                      codec_page = info.CodePage
                                  };
            }
            else
                result = null;
            return result;
        }
        /// <summary>
        /// Mirrors the conversion above: null stays null, and the same five fields are copied back
        /// into a new instance.
        /// </summary>
        [CLSCompliant(false)]
        public static implicit operator SubtitleInfo(AssemConverter.Media.FFMpeg.SubtitleInfo info)
        {
            SubtitleInfo result;
            if (null != info)
            {
                result = new SubtitleInfo
                {
                    SubTempPath = info.sub_temp_path,
                    SubtitlesPath = info.subtitles_path,
                    SubtitlesType = info.subtitles_type,
                    SubtitleParams = info.subtitle_params,
                    CodePage = info.codec_page
                };
            }
            else
                result = null;
            return result;
        }
        public static bool operator !=(SubtitleInfo left, SubtitleInfo right)
        {
            return !Equals(left, right);
        }
        /// <summary>
        /// Shows only the file name of SubtitlesPath, so D:\video\movie.en.srt displays as
        /// movie.en.srt. Without a path it falls back to the type name.
        /// </summary>
        public override string ToString()
        {
            string result;
            if (null != SubtitlesPath)
                result = ((string)Path.GetFileName(SubtitlesPath));
            else
                result = base.ToString();
            return result;
        }
    }
}
