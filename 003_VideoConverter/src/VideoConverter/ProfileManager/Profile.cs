/*
 * Describes one conversion profile as a serializable record: name, file extension, image name,
 * format type, and arrays of preset, audio, video and subtitle settings. Both constructors first
 * pass the new instance to ProfileCollection.LoadProfile. The copy constructor then overwrites the
 * scalar fields and clones each array from the source. Equality, hashing and the == and !=
 * operators all rest on Extension and Name alone.
 */
using System;
using System.ComponentModel;
using System.Xml.Serialization;
using Framework.Extension;

namespace VideoConverter.ProfileManager
{
    [Serializable]
    public class Profile : IEquatable<Profile>
    {
        public enum FormatType
        {
            Video = 0x0000,
            Audio = 0x0001,
            Device = 0x0002
        } // enum FormatType

        [XmlArray("Audios"), XmlArrayItem("Item")] public ProfileAudio[] Audios;
        [XmlAttribute] public string Name;
        [XmlAttribute] public string Extension;
        [XmlAttribute] public string ImageName;
        [XmlArray("Presets"), XmlArrayItem("Preset")] public ProfilePreset[] Presets;
        [XmlIgnore] public ProfileSubtitle[] Subtitles;
        /// <summary>
        /// XmlSerializer leaves the attribute out when Type holds Video, and Video is also what an
        /// absent attribute yields.
        /// </summary>
        [XmlAttribute, DefaultValue(FormatType.Video)]
        public FormatType Type;
        [XmlArray("Videos"), XmlArrayItem("Item")] public ProfileVideo[] Videos;

        public Profile()
        {
            
            ProfileCollection.LoadProfile(this);
        }

        public Profile(Profile other)
        {
            ProfileCollection.LoadProfile(this);

            // A null source leaves the instance in the state that LoadProfile set up.
            if (other == null) return;
            Name = other.Name;
            Extension = other.Extension;
            ImageName = other.ImageName;
            Type = other.Type;

            Presets = other.Presets.CloneArray();
            Audios = other.Audios.CloneArray();
            Subtitles = other.Subtitles.CloneArray();
            Videos = other.Videos.CloneArray();
        }

        #region Equals and GetHashCode implementation

        /// <summary>
        /// Two profiles match when Extension and Name are equal under ordinal comparison. Type and
        /// the arrays play no part, so profiles that differ only in presets count as equal.
        /// </summary>
        public bool Equals(Profile other)
        {
            var result = false;

            if (!ReferenceEquals(null, other))
                if (ReferenceEquals(this, other))
                    result = true;
                else if (string.Equals(Extension, other.Extension))
                    result = string.Equals(Name, other.Name);

            return result;
        }

        public override bool Equals(object obj)
        {
            var result = false;

            if (ReferenceEquals(null, obj))
                result = false;
            else if (ReferenceEquals(this, obj))
                result = true;
            else if (obj.GetType() != GetType())
                result = false;
            else result = Equals((Profile)obj);

            return result;
        }

        /// <summary>
        /// Mixes the same two fields that Equals compares, counting a null one as 0.
        /// </summary>
        public override int GetHashCode() => ((Extension != null ? Extension.GetHashCode() : 0) * 397) ^ (Name != null ? Name.GetHashCode() : 0);

        /// <summary>
        /// Object.Equals settles null on either side before calling the virtual Equals, so two
        /// nulls compare equal and a single null compares unequal.
        /// </summary>
        public static bool operator ==(Profile left, Profile right) => Equals(left, right);

        public static bool operator !=(Profile left, Profile right) => !Equals(left, right);

        #endregion // Equals and GetHashCode implementation
    }
}
