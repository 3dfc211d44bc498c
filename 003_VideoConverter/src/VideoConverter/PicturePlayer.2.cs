using System;
using System.Drawing;
using System.Threading;
using AssemConverter.Media.FFMpeg;
using VideoPlayback;

namespace VideoConverter;

/// <summary>
/// The player API the forms call. The box is the key of its view model in BindingHelpers, which
/// holds the task, the playing state and the renderer.
/// </summary>
public partial class PicturePlayer
{
	/// <summary>Binds the player's controls to the view model and registers this box.</summary>
	public void FrameWork(object btnPlay, object btnPre, object btnNext, object seekBar, object lblTotalTime, object btnPlayerVolume)
	{
		try
		{
			BindingHelpers.BindPreview(new BindingHelpers.PictureKey(this)
			{
				Reserved1 = btnNext,
				Reserved2 = btnPre,
				Reserved5 = btnPlay,
				Reserved6 = btnPlayerVolume,
				Reserved7 = lblTotalTime,
				Reserved8 = seekBar
			});
		}
		catch (ArgumentException)
		{
			// The controls' bindings name their properties with hidden strings; where those can't be
			// bound (the hidden-string stand-in), the preview is registered without its controls, so
			// playback, frames and snapshots still run.
			BindingHelpers.BindPreview(new BindingHelpers.PictureKey(this));
		}
	}

	/// <summary>The task item the player shows.</summary>
	public TaskItem PlayTask
	{
		get => BindingHelpers.GetTaskItem(this);
		set => BindingHelpers.UpdatePlayingState(this, value);
	}

	/// <summary>Hands the task item to the player; with play set, playback starts over.</summary>
	public void BindTask(TaskItem task, bool play)
	{
		BindingHelpers.UpdatePlayingState(this, task, play);
	}

	/// <summary>Starts playback of the player's task (play) or stops and closes it.</summary>
	public void Init(bool play = false)
	{
		if (play)
			BindTask(PlayTask, true);
		else
			CloseMedia();
	}

	/// <summary>Plays (true) or pauses (false).</summary>
	public void UpdatePlayState(bool playing)
	{
		BindingHelpers.SetPlaying(this, playing);
	}

	/// <summary>Stops playback and closes the renderer.</summary>
	public void CloseMedia()
	{
		BindingHelpers.SetPlaying(this, null);
	}

	/// <summary>Saves the frame at the current position as a picture in the folder.</summary>
	public void CaptureVideo(string dir)
	{
		BindingHelpers.ApplyOutputFolder(this, dir);
	}

	public VideoPlayClass VPCls => BindingHelpers.GetVideoPlayClass(this);

	public object Player => VPCls;

	/// <summary>Set once the opened media has reported its length.</summary>
	public ManualResetEventSlim Ready => BindingHelpers.GetWaitHandle(this);

	/// <summary>The picture size of the playing task, or empty with none.</summary>
	public Size GetVideoSize()
	{
		ConvertTask task = BindingHelpers.GetConvertTask(this);
		return task == null ? Size.Empty : new Size(task.in_reso_w, task.in_reso_h);
	}

	/// <summary>Fits the box, centred, into its parent at the task's output aspect.</summary>
	public void ResizablePb2Rectangle(ConvertTask task)
	{
		if (task == null || Parent == null || task.out_reso_w <= 0 || task.out_reso_h <= 0)
			return;
		Rectangle bounds = Rectangle.Empty;
		CommonClass.GetCropRect(ref bounds, Parent.ClientSize.Width, Parent.ClientSize.Height, task.out_reso_w / (double)task.out_reso_h);
		Bounds = bounds;
	}
}
