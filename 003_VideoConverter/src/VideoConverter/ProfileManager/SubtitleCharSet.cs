/*
 * Loads the subtitle character-set catalogue once from the embedded Documents.charset XML text
 * into the static CharSets array, and defines the two element types of that catalogue. Each
 * SubtitleCharSet holds a Name, a Key and the SubtitleEncoding entries read from its Encoding
 * child elements. Both types compare by one string field and ignore case: a set compares by Name,
 * and an encoding compares by CodecPage.
 */
using System;
using System.IO;
using System.Xml;
using System.Xml.Serialization;

namespace VideoConverter.ProfileManager
{
    public class SubtitleCharSet : IEquatable<SubtitleCharSet>
    {
        /// <summary>
        /// Set by the static constructor. It stays null if the resource cannot be read or parsed,
        /// so callers must check for null.
        /// </summary>
        [XmlIgnore] public static SubtitleCharSet[] CharSets;
        [XmlElement("Encoding")] public SubtitleEncoding[] Encodings;
        [XmlAttribute] public string Name;
        [XmlAttribute] public string Key;
        /// <summary>
        /// Runs once before the type is first used. Any exception is recorded and then cleared
        /// through the Visual Basic runtime error state, so it is swallowed instead of surfacing as
        /// a TypeInitializationException.
        /// </summary>
        static SubtitleCharSet()
        {
            try
            {
                using (XmlReader reader = XmlReader.Create(new StringReader(Documents.charset), new XmlReaderSettings { IgnoreComments = true, IgnoreWhitespace = true, CloseInput = true }))
                {
                    // The as cast gives null instead of throwing when the root does not map to
                    // XmlCharset, and the check below then leaves CharSets unset.
                    var xml_charset = new XmlSerializer(typeof(XmlCharset)).Deserialize(reader) as XmlCharset;
                    if (null != xml_charset)
                        CharSets = xml_charset.CharSets;
                }
            }
            catch (Exception e)
            {
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(e);
                Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
        }
        public SubtitleCharSet()
        { }

        /// <summary>
        /// Two sets are equal when their Names match by ordinal comparison ignoring case, so
        /// "UTF-8" equals "utf-8". Key and Encodings are not compared, and two null Names count as
        /// equal.
        /// </summary>
        public bool Equals(SubtitleCharSet other)
        {
            bool result;
            if (null != other)
            {
                if (ReferenceEquals(this, other))
                    result = true;
                else
                    result = string.Equals(Name, other.Name, StringComparison.OrdinalIgnoreCase);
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
                // The exact runtime type must match, so an instance of a derived class never
                // equals a base instance with the same Name.
                if (ReferenceEquals(this, obj))
                    result = true;
                else if (obj.GetType() == this.GetType())
                    result = Equals((SubtitleCharSet)obj);
                else
                    result = false;
            }
            else
                result = false;
            return result;
        }
        /// <summary>
        /// Uses the same case-insensitive rule as Equals so that equal sets share a hash. A null
        /// Name hashes to 0.
        /// </summary>
        public override int GetHashCode()
        {
            int result;
            if (null != Name)
                result = StringComparer.OrdinalIgnoreCase.GetHashCode(Name);
            else
                result = 0;
            return result;
        }

        /// <summary>
        /// Equals(left, right) resolves to the static object.Equals. It returns true for two nulls,
        /// false if only one side is null, and otherwise calls the override above, so the operator
        /// never calls itself.
        /// </summary>
        public static bool operator ==(SubtitleCharSet left, SubtitleCharSet right)
        {
            return Equals(left, right);
        }
        public static bool operator !=(SubtitleCharSet left, SubtitleCharSet right)
        {
            return !Equals(left, right);
        }

    }
    /// <summary>
    /// Equality and hashing use only CodecPage, ignoring case. Name does not affect comparison.
    /// </summary>
    public class SubtitleEncoding : IEquatable<SubtitleEncoding>
    {
        [XmlAttribute] public string Name;
        [XmlAttribute] public string CodecPage;
        public SubtitleEncoding()
        { }
        public bool Equals(SubtitleEncoding other)
        {
            bool result;
            if (null != other)
            {
                if (ReferenceEquals(this, other))
                    result = true;
                else
                    result = string.Equals(CodecPage, other.CodecPage, StringComparison.OrdinalIgnoreCase);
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
                if (ReferenceEquals(this, obj))
                    result = true;
                else if (obj.GetType() == this.GetType())
                    result = Equals((SubtitleEncoding)obj);
                else
                    result = false;
            }
            else
                result = false;
            return result;
        }
        public override int GetHashCode()
        {
            int result;
            if (null != CodecPage)
                result = StringComparer.OrdinalIgnoreCase.GetHashCode(CodecPage);
            else
                result = 0;
            return result;
        }
        public static bool operator ==(SubtitleEncoding left, SubtitleEncoding right)
        {
            return Equals(left, right);
        }
        public static bool operator !=(SubtitleEncoding left, SubtitleEncoding right)
        {
            return !Equals(left, right);
        }

    }
}
