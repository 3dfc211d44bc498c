/*
 * Holds one conversion preset as an XML-serializable object: its identity and file details as
 * attributes, single Video and Audio settings as elements, and Audios/Videos arrays written with
 * Item children. The copy constructor duplicates another preset. Equality and hashing use only
 * Guid and Name, so two presets that differ only in their settings compare equal.
 */
using System;
using System.Xml.Serialization;
using System.ComponentModel;
using Framework.Helper;
namespace VideoConverter.ProfileManager
{
    [Serializable()]
    public partial class ProfilePreset : IEquatable<ProfilePreset>
    {
        [XmlElement]
        public ProfileVideo Video;

        [XmlElement]
        public ProfileAudio Audio;

        [XmlArray("Audios"), XmlArrayItem("Item")]
        public ProfileAudio[] Audios;

        [XmlAttribute, DefaultValue(typeof(Guid), "00000000000000000000000000000000")]
        public Guid Guid;
        
        [XmlAttribute]
        public string Name;
        [XmlAttribute]
        public string Extension;
        [XmlAttribute]
        public string Default;
        [XmlAttribute]
        public string ImageName;
        [XmlAttribute]
        public string Key;

        [XmlArray("Videos"), XmlArrayItem("Item")]
        public ProfileVideo[] Videos;

        partial void Init();

        public ProfilePreset()
        {
            Init();
        }

        /// <summary>
        /// When other is null every field keeps its default. Otherwise the strings and Guid are
        /// assigned, the arrays go through CloneHelper.DeepClone, and Video and Audio go through
        /// their own copy constructors.
        /// </summary>
        public ProfilePreset(ProfilePreset other)
        {
            Init();
            if (other != null)
            {
                Extension = other.Extension;
                Default = other.Default;
                ImageName = other.ImageName;
                Key = other.Key;
                Name = other.Name;
                Guid = other.Guid;
                Audios = CloneHelper.DeepClone<ProfileAudio[]>(other.Audios);
                Videos = CloneHelper.DeepClone<ProfileVideo[]>(other.Videos);
                Video = new ProfileVideo(other.Video);
                Audio = new ProfileAudio(other.Audio);
            }
        }

        #region Equals
        public bool Equals(ProfilePreset other)
        {
            if (ReferenceEquals(null, other)) return false;
            if (ReferenceEquals(this, other)) return true;
            // Only Guid and Name count here, matching GetHashCode, so a preset with the same Guid
            // and Name but different Video settings is still equal.
            return Guid.Equals(other.Guid) && string.Equals(Name, other.Name);
        }

        public override bool Equals(object obj)
        {
            if (ReferenceEquals(null, obj)) return false;
            if (ReferenceEquals(this, obj)) return true;
            if (obj.GetType() != this.GetType()) return false;
            return Equals((ProfilePreset)obj);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                // A null Name contributes 0, which agrees with string.Equals treating two null
                // names as equal.
                return (Guid.GetHashCode() * 397) ^ (Name != null ? Name.GetHashCode() : 0);
            }
        }

        public static bool operator ==(ProfilePreset left, ProfilePreset right)
        {
            // This resolves to the static object.Equals, which returns true for two nulls and
            // false when only one side is null; otherwise it calls the overridden Equals(object),
            // so a subclass instance never equals a base instance.
            return Equals(left, right);
        }

        public static bool operator !=(ProfilePreset left, ProfilePreset right)
        {
            return !Equals(left, right);
        }
        #endregion
    }
}
