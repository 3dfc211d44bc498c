/*
 * Loads the channel entries from the profile XML text in Documents.profile once, when the type is
 * first used, and treats two entries as equal when their Names match, ignoring case. The static
 * constructor fills the shared Channels array. All equality members and operators route to
 * Equals(ChannelInfo), so they agree with GetHashCode.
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
  public class ChannelInfo : IEquatable<ChannelInfo>
  {
    /// <summary>
    /// Shared by all callers; stays null if the profile text fails to parse or yields no
    /// XmlProfiles object.
    /// </summary>
    [XmlIgnore]
    public static ChannelInfo[] Channels;

    [XmlAttribute]
    public string Name;

    [XmlText]
    public string Value;

    static ChannelInfo()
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
          // The whole profile document is deserialized, but only its Channels list is kept.
          XmlProfiles xmlProfiles = new XmlSerializer(typeof(XmlProfiles)).Deserialize(xmlReader) as XmlProfiles;

          if (xmlProfiles != null)
            Channels = xmlProfiles.Channels;
        }
      }
      catch (Exception ex)
      {
        // The exception is recorded and then cleared rather than rethrown, so type initialization
        // does not fail and Channels is simply left null.
        ProjectData.SetProjectError(ex);
        ProjectData.ClearProjectError();
      }
    }

    public ChannelInfo()
    {
    }

    public bool Equals(ChannelInfo other)
    {
      if ((object)other == null)
        return false;
      else if ((object)this == (object)other)
        return true;
      else
        return string.Equals(this.Name, other.Name, StringComparison.OrdinalIgnoreCase);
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
        return Equals((ChannelInfo)obj);
    }

    public override int GetHashCode()
    {
      // Uses the same case-insensitive comparer as Equals, so equal entries hash alike; a null
      // Name hashes to 0.
      return (this.Name != null ? StringComparer.OrdinalIgnoreCase.GetHashCode(this.Name) : 0);
    }

    public static bool operator ==(ChannelInfo left, ChannelInfo right)
    {
      // object.Equals returns true for two nulls and false for exactly one null; otherwise it
      // calls the Equals(object) override.
      return object.Equals(left, right);
    }

    public static bool operator !=(ChannelInfo left, ChannelInfo right)
    {
      return !object.Equals(left, right);
    }
  }
}
