/*
 * Holds one audio setting of a profile: codec, name, channels, sample rate and bit rate as XML
 * attributes, plus an ExternalAudioInfo and stream details kept only in memory. Two shared
 * instances, Empty and New, act as markers, and the IsNew flag makes every new entry compare and
 * hash alike. Equality looks only at that flag, Codec, StreamInfos and AudioInfo. ToString picks
 * its display text from the same state.
 */
using System;
using System.Collections;
using System.Xml.Serialization;
using CommonUtility;
using Framework.Extension;

namespace VideoConverter.ProfileManager
{
    [Serializable]
    public class ProfileAudio : IEquatable<ProfileAudio>
    {
        private ExternalAudioInfo m_AudioInfo;
        private bool m_IsNew;
        [XmlAttribute] public string BitRate;
        [XmlAttribute] public string Channels;
        [XmlAttribute] public string Codec;
        [XmlAttribute] public string Name;
        [XmlIgnore]
        public static readonly ProfileAudio Empty;
        [XmlIgnore]
        public static readonly ProfileAudio New;
        [XmlAttribute] public string SampleRate;
        [CLSCompliant(false)]
        [XmlIgnore]
        public StreamInfo[] StreamInfos;

        #region Constructors

        /// <summary>
        /// Runs once, before the type is first used, and builds both markers through the ordinary
        /// constructor, so LoadProfile is applied to them as well.
        /// </summary>
        static ProfileAudio()
        {
            Empty = new ProfileAudio();
            New = new ProfileAudio { IsNew = true };
        }

        public ProfileAudio()
        {
            ProfileCollection.LoadProfile(this);
        }

        public ProfileAudio(ProfileAudio other)
        {
            ProfileCollection.LoadProfile(this);
            if (other != null)
            {
                Codec = other.Codec;
                Name = other.Name;
                Channels = other.Channels;
                SampleRate = other.SampleRate;
                BitRate = other.BitRate;
                IsNew = other.IsNew;
                // A new ExternalAudioInfo is built from the source's AudioInfo only when that
                // value is not null.
                AudioInfo = other.AudioInfo != null ? new ExternalAudioInfo(other.AudioInfo) : null;

                StreamInfos = other.StreamInfos.CloneArray();
            }
        }

        /// <summary>
        /// Only AudioInfo is set after LoadProfile, so the string fields keep whatever that call
        /// leaves in them.
        /// </summary>
        public ProfileAudio(ExternalAudioInfo audioInfo)
        {
            ProfileCollection.LoadProfile(this);
            AudioInfo = audioInfo;
        }

        #endregion // Constructors

        #region Public Properties

        [XmlIgnore]
        public ExternalAudioInfo AudioInfo
        {
            get => m_AudioInfo;
            set => m_AudioInfo = value;
        }

        [XmlIgnore]
        public bool IsEmpty
        {
            get
            {
                var result = false;

                // Name is not checked, so a named entry with no other data still counts as empty,
                // while an entry flagged new never does.
                if (!IsNew && AudioInfo == null && string.IsNullOrEmpty(Codec) && string.IsNullOrEmpty(Channels)
                    && string.IsNullOrEmpty(SampleRate) && string.IsNullOrEmpty(BitRate)
                    && (StreamInfos == null || StreamInfos != null && StreamInfos.Length == 0))
                    result = true;

                return result;
            }
        }

        [XmlIgnore]
        public bool IsNew
        {
            get => m_IsNew;
            set => m_IsNew = value;
        }

        #endregion

        #region Equals and GetHashCode implementation

        public bool Equals(ProfileAudio other)
        {
            var result = false; // presume never equal

            // Unless both are the same object, entries can only be equal when their IsNew flags
            // match. Because && binds tighter than ||, two new entries are equal at once. Two
            // non-new entries must match on Codec ignoring case, on StreamInfos element by
            // element, and on AudioInfo. Name, Channels, SampleRate and BitRate are ignored.
            if (!ReferenceEquals(null, other))
                if (ReferenceEquals(this, other)
                    || IsNew == other.IsNew)
                    result = ReferenceEquals(this, other)
                             || IsNew // optimization: may skip the rest of the comparison once thing is new
                             || string.Equals(Codec, other.Codec, StringComparison.OrdinalIgnoreCase)
                             && StructuralComparisons.StructuralEqualityComparer.Equals(StreamInfos, other.StreamInfos)
                             && Equals(AudioInfo, other.AudioInfo);

            return result;
        }

        public override bool Equals(object obj)
        {
            var result = false; // presume never equal

            if (!ReferenceEquals(null, obj))
                if (ReferenceEquals(this, obj))
                    result = true;
                else if (obj.GetType() != GetType())
                    result = false;
                else result = Equals((ProfileAudio)obj);

            return result;
        }

        public override int GetHashCode()
        {
            int result;

            // All new entries share one hash, which fits Equals treating them as equal.
            if (IsNew) // optimization: may skip the rest of the Hash calculation once thing is new
                result = IsNew.GetHashCode();
            else
            {
                var hashCode = IsNew.GetHashCode();
                // Hashing Codec with the ignore-case comparer gives "AAC" and "aac", which Equals
                // treats as equal, the same hash.
                hashCode = (hashCode * 397) ^ (Codec != null ? StringComparer.OrdinalIgnoreCase.GetHashCode(Codec) : 0);
                hashCode = (hashCode * 397) ^ (StreamInfos != null ? StructuralComparisons.StructuralEqualityComparer.GetHashCode(StreamInfos) : 0);
                result = (hashCode * 397) ^ (AudioInfo != null ? AudioInfo.GetHashCode() : 0);
            }

            return result;
        }

        public static bool operator ==(ProfileAudio left, ProfileAudio right) => Equals(left, right);

        public static bool operator !=(ProfileAudio left, ProfileAudio right) => !Equals(left, right);

        #endregion // Equals and GetHashCode implementation

        #region ToString override

        public override string ToString()
        {
            string result;
            // The checks run in this order: new, empty, AudioInfo present, then the formatted
            // fields. A new entry therefore shows the New label even when it holds data.
            if (IsNew)
                result = Lang.Menu_Profile_New + ThisAssembly.LangFormat.DOTS;
            else if (IsEmpty)
                result = Lang.Menu_Profile_Empty;
            else if(AudioInfo != null)
                result = AudioInfo.ToString();
            else result = string.Format(Lang.DisplayFormat_AudioProfile, Codec, BitRate, SampleRate, new DisplayString(Channels));

            return result;
        }

        #endregion // ToString override
    } // CLASS: ProfileAudio
}
