namespace VideoConverter.ProfileManager
{
	/// <summary>
	/// Creation hook the profile records call from their constructors (Profile, ProfileAudio).
	/// The records need nothing loaded at creation: their values come from the profile document.
	/// </summary>
	public static class ProfileCollection
	{
		public static void LoadProfile(object profile)
		{
		}
	}
}
