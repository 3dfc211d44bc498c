/*
 * Represents a profile's subtitle choice in one of three forms: a real subtitle carrying SubInfo
 * and/or StreamInfos, the shared Empty instance with no data, or the shared New instance flagged
 * by IsNew. IsEmpty, equality, hashing and ToString all check IsNew first, so every IsNew instance
 * acts as one value whatever else it holds. The copy constructor passes StreamInfos and SubInfo
 * through CloneHelper.DeepClone, and equality compares the stream arrays by content.
 */
using System;
using System.Collections;
using VideoConverter;
using CommonUtility;
using Framework.Helper;

namespace VideoConverter.ProfileManager
{
    [Serializable()]
    public partial class ProfileSubtitle : IEquatable<ProfileSubtitle>
    {
        public readonly static ProfileSubtitle Empty;
        public readonly static ProfileSubtitle New;
        [CLSCompliant(false)]
        public StreamInfo[] StreamInfos;
        private bool _isNew;
        private SubtitleInfo _subInfo;

        public bool IsEmpty
        {
            get
            {
                // For example, with IsNew false, a null SubInfo and a null or zero-length
                // StreamInfos gives true. A non-empty StreamInfos or any SubInfo gives false, and
                // IsNew true always gives false.
                return IsNew ? false : (SubInfo == null ? (StreamInfos != null ? StreamInfos.Length == 0 : true) : false);
            }
        }

        public bool IsNew
        {
            get
            {
                return _isNew;
            }
            set
            {
                _isNew = value;
            }
        }

        public SubtitleInfo SubInfo
        {
            get
            {
                return _subInfo;
            }
            set
            {
                _subInfo = value;
            }
        }

        static ProfileSubtitle()
        {
            // The cast selects the SubtitleInfo constructor, because a bare null would match both
            // single-parameter constructors. Empty and New differ only in IsNew, so Empty.IsEmpty
            // is true, New.IsEmpty is false, and Empty != New.
            Empty = new ProfileSubtitle((SubtitleInfo)null);

            New = new ProfileSubtitle((SubtitleInfo)null);
            New.IsNew = true;
        }

        partial void Init();

        public ProfileSubtitle(ProfileSubtitle other)
        {
            Init();
            if (other != null)
            {
                StreamInfos = CloneHelper.DeepClone<StreamInfo[]>(other.StreamInfos);
                IsNew = other.IsNew;
                SubInfo = CloneHelper.DeepClone<SubtitleInfo>(other.SubInfo);
            }
        }

        /// <summary>
        /// The optional argument lets this constructor also serve as the parameterless one.
        /// </summary>
        public ProfileSubtitle(SubtitleInfo subInfo = null)
        {
            Init();
            SubInfo = subInfo;
        }

        #region IEquatable
        public bool Equals(ProfileSubtitle other)
        {
            if (ReferenceEquals(null, other)) return false;
            if (ReferenceEquals(this, other)) return true;
            if (IsNew != other.IsNew) return false;
            if (IsNew) return true;
            // The StreamInfos arrays are compared element by element, so two separate arrays, such
            // as one copy and its deep clone, are equal when their contents are equal.
            return StructuralComparisons.StructuralEqualityComparer.Equals(StreamInfos, other.StreamInfos) && Equals(SubInfo, other.SubInfo);
        }

        public override bool Equals(object obj)
        {
            if (ReferenceEquals(null, obj)) return false;
            if (ReferenceEquals(this, obj)) return true;
            if (obj.GetType() != this.GetType()) return false;
            return Equals((ProfileSubtitle)obj);
        }

        public override int GetHashCode()
        {
            // This mirrors Equals: every IsNew instance hashes to 1, the hash of true. When IsNew
            // is false it hashes to 0, so the first term drops out and only the structural
            // StreamInfos hash and the SubInfo hash shape the result.
            if (IsNew) return IsNew.GetHashCode();
            unchecked
            {
                return (((IsNew.GetHashCode() * 397) ^ (StreamInfos != null ? StructuralComparisons.StructuralEqualityComparer.GetHashCode(StreamInfos) : 0)) * 397) ^ (SubInfo != null ? SubInfo.GetHashCode() : 0);
            }
        }

        public static bool operator ==(ProfileSubtitle left, ProfileSubtitle right)
        {
            return Equals(left, right);
        }

        public static bool operator !=(ProfileSubtitle left, ProfileSubtitle right)
        {
            return !Equals(left, right);
        }
        #endregion

        public override string ToString()
        {
            // Empty and IsNew instances get text from StringTable through LangHelper.GetLang, and
            // the two branches never overlap because IsEmpty is false when IsNew is set. A non-new
            // instance with a null SubInfo and a non-empty StreamInfos falls back to
            // base.ToString.
            return IsEmpty ? LangHelper.GetLang(StringTable.Get(36584), StringTable.Get(36596)) : (IsNew ? LangHelper.GetLang(StringTable.Get(36718), StringTable.Get(36746)) + StringTable.Get(36652) : SubInfo == null ? base.ToString() : SubInfo.ToString());
        }
    }
}
