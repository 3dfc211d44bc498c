namespace VideoConverter;

/// <summary>
/// Texts of the profile menu entries (ProfileAudio.ToString).
/// </summary>
internal static class Lang
{
	internal const string Menu_Profile_New = "New";
	internal const string Menu_Profile_Empty = "None";
	/// <summary>Codec, bitrate (kbit/s), sample rate (Hz) and channels.</summary>
	internal const string DisplayFormat_AudioProfile = "{0} {1}kbps {2}Hz {3}";
}

internal static class ThisAssembly
{
	internal static class LangFormat
	{
		internal const string DOTS = "...";
	}
}
