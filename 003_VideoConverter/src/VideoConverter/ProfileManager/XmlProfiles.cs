using System.Xml.Serialization;

namespace VideoConverter.ProfileManager
{
	/// <summary>
	/// The profile data document (Resources/Profiles.xml, read into Documents.profile): codecs,
	/// channels and output profiles.
	/// </summary>
	[XmlRoot("Documents")]
	public class XmlProfiles
	{
		[XmlArray("Codecs"), XmlArrayItem("Codec")] public CodecInfo[] Codecs;
		[XmlArray("Channels"), XmlArrayItem("Channel")] public ChannelInfo[] Channels;
		[XmlArray("Profiles"), XmlArrayItem("Profile")] public Profile[] Profiles;
	}

	/// <summary>
	/// The subtitle character sets of the same document (Documents.charset).
	/// </summary>
	[XmlRoot("Documents")]
	public class XmlCharset
	{
		[XmlArray("CharSets"), XmlArrayItem("CharSet")] public SubtitleCharSet[] CharSets;
	}
}
