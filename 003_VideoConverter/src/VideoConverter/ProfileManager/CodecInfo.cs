/*
 * Loads the codec entries from the same profile XML text once, on first use of the type, and gives
 * codecs value equality based on Name and Type together, both compared without regard to case. The
 * static constructor parses the whole document and keeps only its Codecs list. The equality
 * methods, hash code and operators all rest on those two fields, so FK, IsEncoder and Value play
 * no part in matching.
 */
using System;
using System.Windows.Forms;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter.ProfileManager
{
  [Serializable]
  public class CodecInfo : IEquatable<CodecInfo>
  {
    /// <summary>
    /// Shared by all callers; left null if deserialization throws or produces no XmlProfiles
    /// object.
    /// </summary>
    [XmlIgnore]
    public static CodecInfo[] Codecs;

    [XmlAttribute]
    public string Name;

    [XmlAttribute]
    public string Type;

    [XmlAttribute]
    public string FK;

    [XmlAttribute]
    public bool IsEncoder;

    [XmlText]
    public string Value;

    static CodecInfo()
    {
      try
      {
        StringReader stringReader = new StringReader(Documents.profile);
        XmlReaderSettings xmlReaderSettings = new XmlReaderSettings();

        xmlReaderSettings.IgnoreComments = true;
        xmlReaderSettings.IgnoreWhitespace = true;
        xmlReaderSettings.CloseInput = true;

        using (XmlReader xmlReader = XmlReader.Create(stringReader, xmlReaderSettings))
        {
          XmlProfiles xmlProfiles = new XmlSerializer(typeof(XmlProfiles)).Deserialize(xmlReader) as XmlProfiles;
          
          if (xmlProfiles != null)
            Codecs = xmlProfiles.Codecs;
        }
      }
      catch (Exception ex)
      {
        // Errors are recorded and cleared instead of rethrown, so a bad profile leaves Codecs null
        // rather than failing type initialization.
        ProjectData.SetProjectError(ex);
        ProjectData.ClearProjectError();
      }
    }

    public CodecInfo()
    {
    }

    public bool Equals(CodecInfo other)
    {
      if ((object)other == null)
        return false;
      else if ((object)this == (object)other)
        return true;
      else if (string.Equals(this.Name, other.Name, StringComparison.OrdinalIgnoreCase) &&
        string.Equals(this.Type, other.Type, StringComparison.OrdinalIgnoreCase))
        return true;
      else
        return false;
    }

    public override bool Equals(object obj)
    {
      if (obj == null)
        return false;
      else if ((object)this == obj)
        return true;
      else if ((object)obj.GetType() != (object)this.GetType())
        return false;
      else
        return Equals((CodecInfo)obj);
    }

    public override int GetHashCode()
    {
      // The Name hash is multiplied by 397 and XORed with the Type hash, with null fields counting
      // as 0. unchecked lets the multiplication wrap on overflow instead of throwing.
      return unchecked(((this.Name != null ? StringComparer.OrdinalIgnoreCase.GetHashCode(this.Name) : 0) * 397) ^ (this.Type != null ? StringComparer.OrdinalIgnoreCase.GetHashCode(this.Type) : 0));
    }

    public static bool operator ==(CodecInfo left, CodecInfo right)
    {
      // object.Equals handles null operands before calling the Equals(object) override, so
      // comparing a codec with null never throws.
      return object.Equals(left, right);
    }

    public static bool operator !=(CodecInfo left, CodecInfo right)
    {
      return !object.Equals(left, right);
    }
  }
}
