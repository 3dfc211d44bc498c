/*
 * Groups a player box with its six controls; Initialize passes them to PicturePlayer.FrameWork in
 * its order: play, previous, next, progress bar, time label, volume.
 */
using System.Windows.Forms;

namespace VideoConverter.Player;

public static class PlayerBoxExtensions
{
	/// <summary>The controls of one player box; Initialize binds them to the box's view model.</summary>
	public class PlayerController
	{
		private readonly PicturePlayer player;

		public PlayerController(PicturePlayer player)
		{
			this.player = player;
		}

		public Control btnVideoPlay { get; set; }
		public Control btnPrevious { get; set; }
		public Control btnNext { get; set; }
		public Control tbVideoProgressBar { get; set; }
		public Control lbTotalTime { get; set; }
		public Control btnPlayerVolume { get; set; }

		/// <summary>
		/// Set the control properties first: FrameWork reads them once, so a control assigned
		/// afterwards is never bound.
		/// </summary>
		public void Initialize()
		{
			player.FrameWork(btnVideoPlay, btnPrevious, btnNext, tbVideoProgressBar, lbTotalTime, btnPlayerVolume);
		}
	}
}
