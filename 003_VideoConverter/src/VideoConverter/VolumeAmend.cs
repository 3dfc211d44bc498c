namespace VideoConverter;

public static class VolumeAmend
{
	/// <summary>Stops the player's playback and closes its renderer.</summary>
	public static void Close(PicturePlayer player)
	{
		player.CloseMedia();
	}
}
