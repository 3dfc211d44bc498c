using System.Windows.Forms;

namespace VideoConverter.PlayerSupport;

public static class PlayerHelper
{
	/// <summary>The controls of one player box; Initialize binds them to the box's view model.</summary>
	public class BasePlayer
	{
		private readonly PicturePlayer player;

		public BasePlayer(PicturePlayer player)
		{
			this.player = player;
		}

		public Control btnPlay { get; set; }
		public Control btnPre { get; set; }
		public Control btnNext { get; set; }
		public Control seekBar { get; set; }
		public Control lblTotalTime { get; set; }
		public Control btnPlayerVolume { get; set; }

		public void Initialize()
		{
			player.FrameWork(btnPlay, btnPre, btnNext, seekBar, lblTotalTime, btnPlayerVolume);
		}
	}

	/// <summary>Hands the task item to the player; with play set, playback starts.</summary>
	public static void LoadTask(PicturePlayer player, TaskItem task, bool play)
	{
		player.BindTask(task, play);
	}

	/// <summary>Plays (true) or pauses (false).</summary>
	public static void Play(PicturePlayer player, bool play)
	{
		player.UpdatePlayState(play);
	}
}
