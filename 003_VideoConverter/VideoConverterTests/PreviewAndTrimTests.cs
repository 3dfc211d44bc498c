using System;
using System.Collections.Concurrent;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using AssemConverter.Media.FFMpeg;
using VideoConverter;
using VideoConverter.Controls;
using VideoConverter.Controls.Custom;
using VideoPlayback;
using Xunit;

namespace VideoConverterTests;

/// <summary>The preview player: snapshot, Next/Prev, volume and the end of the clip, through the player's view model.</summary>
public class PreviewTests
{
	[Fact]
	public void SnapshotAtThreeSecondsIsAPictureOfTheClipsFrameSize()
	{
		Clips.UseLoopContext();
		string dir = Clips.NewFolder();
		TaskItem item = Clips.Item(dir);
		string snapDir = Path.Combine(dir, "Snap");

		using (var form = new Form())
		{
			var player = new PicturePlayer { Dock = DockStyle.Fill };
			form.Controls.Add(player);
			form.Show();
			BindingHelpers.BindPreview(new BindingHelpers.PictureKey(player));
			player.PlayTask = item;
			player.UpdatePlayState(false);
			Clips.Pump(() => player.VPCls != null && player.VPCls.sdl_init_done);
			player.VPCls.Seek_Bar(0.3);

			player.CaptureVideo(snapDir);
			Clips.Pump(() => Directory.Exists(snapDir) && Directory.GetFiles(snapDir).Any(f => new FileInfo(f).Length > 0));
			player.CloseMedia();

			using (var picture = Image.FromFile(Directory.GetFiles(snapDir).Single()))
				Assert.Equal(new Size(320, 240), picture.Size);
		}
	}

	[Fact]
	public void NextAndPrevMoveFiveSecondsAndTheVolumeReachesThePlayer()
	{
		using (FormPlayer form = OpenPlayer(out BindingHelpers.MediaPlayerViewModel model))
		{
			// Paused, so the position stands still until a click moves it (which plays on).
			model.Playing = false;
			Application.DoEvents();
			double before = model.Progress.TotalSeconds;
			TestApp.Raise(TestApp.Find<Control>(form, "btnNext"), "OnClick", EventArgs.Empty);
			Assert.InRange(model.Progress.TotalSeconds, before + 4.9, before + 5.6);

			before = model.Progress.TotalSeconds;
			TestApp.Raise(TestApp.Find<Control>(form, "btnPre"), "OnClick", EventArgs.Empty);
			Assert.InRange(model.Progress.TotalSeconds, before - 5, before - 4.4);

			TestApp.Find<ImageVolumeButton>(form).Volume = 30;
			Assert.Equal(30, model.Volume);
			form.Close();
		}
	}

	[Fact]
	public void PlaybackGoesOnFromTheStartAfterTheEnd()
	{
		using (FormPlayer form = OpenPlayer(out BindingHelpers.MediaPlayerViewModel model))
		{
			model.Progress = TimeSpan.FromSeconds(9.5);
			Clips.Pump(() => model.Progress.TotalSeconds < 1);
			Clips.Pump(() => model.Progress.TotalSeconds >= 1);
			Assert.True(model.Playing);
			form.Close();
		}
	}

	// The preview window as the list's play button opens it, playing a 10 s clip.
	private static FormPlayer OpenPlayer(out BindingHelpers.MediaPlayerViewModel model)
	{
		Clips.UseLoopContext();
		var form = new FormPlayer { PlayTask = Clips.Item(Clips.NewFolder()) };
		form.Show();
		var player = TestApp.Find<PicturePlayer>(form);
		Clips.Pump(() => player.VPCls != null && player.VPCls.sdl_init_done);
		model = BindingHelpers.GetViewModel(player);
		Assert.True(model.Playing);
		return form;
	}
}

/// <summary>Trim: the dialog's ranges become the task's clips, and the conversion keeps just those.</summary>
public class TrimTests
{
	[Fact]
	public void KeptRangesConvertToTheirTotalLength()
	{
		Clips.UseLoopContext();
		string dir = Clips.NewFolder(), output = Clips.NewFolder();
		TaskItem item = Clips.Item(dir);
		using (var form = new FormTrim(item))
		{
			AddRanges(form);
			TestApp.Raise(form, "TrimRangesToClips");
		}
		Assert.Equal(TimeSpan.FromSeconds(3), item.OutDuration);

		ConverterConfig.OutputDir = output;
		item.StartConvert(dir);
		long microseconds = CommonClass.GetMediaDuration(Directory.GetFiles(output).Single(), true);
		Assert.InRange(microseconds / 1e6, 2.8, 3.2);
	}

	[Fact]
	public void DeleteModeKeepsTheRestOfTheClip()
	{
		Clips.UseLoopContext();
		TaskItem item = Clips.Item(Clips.NewFolder());
		using (var form = new FormTrim(item))
		{
			typeof(FormTrim).GetField("isTrimKeep", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(form, false);
			AddRanges(form);
			TestApp.Raise(form, "TrimRangesToClips");
		}

		Assert.False(item.IsTrimKeep);
		Assert.Equal(new[] { (0L, 2000000L), (4000000L, 2000000L), (7000000L, 3000000L) },
			item.Task.clip_time_list.Select(c => (c.start_time, c.clip_duration)).ToArray());
	}

	/// <summary>Leaving the start box reads back the time it shows: a range from 2.5 s keeps its 2500 ms.</summary>
	[Fact]
	public void LeavingTheStartBoxKeepsTheRangesStart()
	{
		Clips.UseLoopContext();
		TaskItem item = Clips.Item(Clips.NewFolder());
		using (var form = new FormTrim(item))
		{
			var bar = (CustTrackBar)typeof(FormTrim).GetField("tbProgressBar", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
			var start = (UpDownBoxTime)typeof(FormTrim).GetField("UpDownTrimStart", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
			bar.ClipRanges.Add(new ClipRange { Left = 2500, Right = 4000 });
			Assert.Equal(2500, start.Value);
			typeof(UpDownBox<long>).GetMethod("TextBoxContent_Validated", BindingFlags.Instance | BindingFlags.NonPublic)
				.Invoke(start, new object[] { new TextBox { Text = start.Text }, EventArgs.Empty });
			Assert.Equal(2500, start.Value);
			Assert.Equal(2500, bar.ClipRanges.Single().Left);
		}
	}

	/// <summary>Closing asks first: No keeps the dialog open, and Yes after Cancel closes it without the trim.</summary>
	[Fact]
	public void CancelClosesWithoutTheTrimOnlyAfterYes()
	{
		Clips.UseLoopContext();
		TaskItem item = Clips.Item(Clips.NewFolder());
		TimeSpan untrimmed = item.OutDuration;
		bool keptOpen = false;
		using (var form = new FormTrim(item))
		{
			TestApp.WhenShown<FormTrim>(trim =>
			{
				var player = TestApp.Find<PicturePlayer>(trim);
				Clips.Pump(() => player.VPCls != null && player.VPCls.sdl_init_done);
				AddRanges(trim);
				TestApp.WhenShown<FormMsgBox>(box => ((IButtonControl)box.btnCancel).PerformClick());
				trim.Close();
				keptOpen = trim.Visible;
				TestApp.WhenShown<FormMsgBox>(box => ((IButtonControl)box.btnOK).PerformClick());
				TestApp.Raise(trim, "btnCancel_Click", null, EventArgs.Empty);
			});
			form.ShowDialog();
		}
		Assert.True(keptOpen);
		Assert.Equal(untrimmed, item.OutDuration);
	}

	// 2-4 s and 6-7 s, in the track bar's milliseconds.
	private static void AddRanges(FormTrim form)
	{
		var bar = (CustTrackBar)typeof(FormTrim).GetField("tbProgressBar", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
		bar.ClipRanges.Add(new ClipRange { Left = 2000, Right = 4000 });
		bar.ClipRanges.Add(new ClipRange { Left = 6000, Right = 7000 });
	}
}

internal static class Clips
{
	static Clips()
	{
		TestApp.Start();
	}

	public static string NewFolder()
	{
		string dir = Path.Combine(TestApp.Root, Guid.NewGuid().ToString("N"));
		Directory.CreateDirectory(dir);
		return dir;
	}

	/// <summary>A probed task item of a 10 s, 320x240 test clip with sound.</summary>
	public static TaskItem Item(string dir)
	{
		string clip = Path.Combine(dir, "clip.mp4");
		using (var ffmpeg = Process.Start(new ProcessStartInfo("ffmpeg",
			"-v error -y -f lavfi -i testsrc=size=320x240:rate=25:duration=10 -f lavfi -i sine=duration=10 -c:v libx264 -pix_fmt yuv420p -c:a aac -shortest \"" + clip + "\"")
			{ UseShellExecute = false }))
			ffmpeg.WaitForExit();
		var item = new TaskItem(clip);
		Assert.True(item.IsValidMedia());
		return item;
	}

	/// <summary>Runs the UI message loop until the condition holds (at most 30 s).</summary>
	public static void Pump(Func<bool> condition)
	{
		var watch = Stopwatch.StartNew();
		while (!condition())
		{
			Assert.True(watch.Elapsed < TimeSpan.FromSeconds(30), "timed out");
			Application.DoEvents();
			(SynchronizationContext.Current as LoopContext)?.RunPending();
			Thread.Sleep(20);
		}
	}

	/// <summary>
	/// Gives this thread a synchronization context that Pump runs. Under Mono the WinForms context
	/// posts to the first thread of the process that made one, which may be another test's.
	/// </summary>
	public static void UseLoopContext()
	{
		WindowsFormsSynchronizationContext.AutoInstall = false;
		SynchronizationContext.SetSynchronizationContext(new LoopContext());
	}

	private sealed class LoopContext : SynchronizationContext
	{
		private readonly ConcurrentQueue<Action> pending = new ConcurrentQueue<Action>();

		public override void Post(SendOrPostCallback d, object state) => pending.Enqueue(() => d(state));

		public void RunPending()
		{
			while (pending.TryDequeue(out Action work))
				work();
		}
	}
}
