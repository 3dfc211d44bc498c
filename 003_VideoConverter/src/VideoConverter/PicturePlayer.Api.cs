using System;
using System.Drawing;
using System.Threading;
using AssemConverter.Media.FFMpeg;
using System.Windows.Forms;
using VideoConverter.Controls;
using VideoConverter.Controls.Custom;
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
			// bound (the hidden-string stand-in), the preview is registered with only its Prev/Next
			// buttons, which take no binding.
			BindingHelpers.BindPreview(new BindingHelpers.PictureKey(this) { Reserved1 = btnNext, Reserved2 = btnPre });
		}
		// The play button, seek bar, time label and volume then follow the view model here.
		BindingHelpers.MediaPlayerViewModel model = BindingHelpers.GetViewModel(this);
		var play = btnPlay as ImageCheckBox;
		var bar = seekBar as CustTrackBar;
		var label = lblTotalTime as Control;
		if (play != null && play.DataBindings.Count == 0)
			play.CheckedChanged += (s, e) =>
			{
				if (play.Checked != (model.Playing == true))
					model.Playing = play.Checked;
			};
		else
			play = null;
		if (bar != null && bar.DataBindings.Count == 0)
			bar.CustomScrollChange += (s, e) => model.Progress = TimeSpan.FromMilliseconds(bar.Value);
		else
			bar = null;
		if (label != null && label.DataBindings.Count != 0)
			label = null;
		if (btnPlayerVolume is ImageVolumeButton volume && volume.DataBindings.Count == 0)
			volume.PropertyChanged += (s, e) => model.Volume = volume.Volume;
		model.PropertyChanged += (s, e) => PostToUi(() =>
		{
			if (play != null && e.PropertyName == nameof(model.Playing))
				play.Checked = model.Playing == true;
			else if (bar != null && e.PropertyName == nameof(model.Duration))
				bar.MaxValue = (int)Math.Max(1000d, model.Duration.TotalMilliseconds);
			else if (bar != null && e.PropertyName == nameof(model.Progress))
				bar.Value = (int)model.Progress.TotalMilliseconds;
			if (label != null)
				label.Text = model.ProgressString;
		});
	}

	private void PostToUi(Action action)
	{
		// Posted, so the view model has finished the change (the time text follows the position).
		if (!IsHandleCreated)
			action();
		else if (!IsDisposed)
			BeginInvoke(action);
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
