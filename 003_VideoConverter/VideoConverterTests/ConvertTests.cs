using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using AssemConverter.Media.FFMpeg;
using VideoConverter;
using Xunit;

namespace VideoConverterTests;

/// <summary>Adding files to the conversion list, and converting them (unregistered copy).</summary>
public class ConvertTests
{
	[Fact]
	public void DroppedClipsBecomeRowsWithTheirProbedTracks()
	{
		string dir = Clips.NewFolder();
		string plain = Make(dir, "plain.mp4", "-f lavfi -i testsrc=size=320x240:rate=25:duration=2 -f lavfi -i sine=duration=2 -c:v libx264 -pix_fmt yuv420p -c:a aac");
		File.WriteAllText(Path.Combine(dir, "sub.srt"), "1\n00:00:00,000 --> 00:00:03,000\nHello\n");
		string tracks = Make(dir, "tracks.mp4", "-f lavfi -i testsrc=size=160x120:rate=25:duration=3 -f lavfi -i sine=duration=3 -f lavfi -i sine=frequency=880:duration=3 -i \""
			+ Path.Combine(dir, "sub.srt") + "\" -map 0 -map 1 -map 2 -map 3 -c:v libx264 -pix_fmt yuv420p -c:a aac -c:s mov_text");
		string text = Path.Combine(dir, "notes.txt");
		File.WriteAllText(text, "not media");

		using (var form = new Form())
		{
			ConverterPage page = Show(form);
			var drop = new DragEventArgs(new DataObject(DataFormats.FileDrop, new[] { plain, tracks, text }), 0, 0, 0, DragDropEffects.All, DragDropEffects.None);
			typeof(ConverterPage).GetMethod("ConvertPage_DragDrop", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(page, new object[] { page.ConvertPage, drop });

			var rows = page.ConvertPage.ItemsList.Select(i => i.TaskItem_).ToList();
			Assert.Equal(new[] { plain, tracks }, rows.Select(r => r.FileInfo.FullName));
			Assert.InRange(rows[0].InDuration.TotalSeconds, 1.9, 2.1);
			Assert.Equal("320x240", rows[0].InResolution);
			Assert.Equal(1, rows[0].Task.audioList.Count);
			Assert.Empty(rows[0].Task.subList);
			Assert.InRange(rows[1].InDuration.TotalSeconds, 2.9, 3.1);
			Assert.Equal("160x120", rows[1].InResolution);
			Assert.Equal(2, rows[1].Task.audioList.Count);
			Assert.Single(rows[1].Task.subList);
		}
	}

	[Fact]
	public void ConvertingWritesATenthOfTheClipWithTheProfilesCodecs()
	{
		string dir = Clips.NewFolder(), output = Clips.NewFolder();
		string clip = Make(dir, "clip.mp4", "-f lavfi -i testsrc=size=320x240:rate=25:duration=10 -f lavfi -i sine=duration=10 -c:v mpeg4 -c:a aac");
		using (var form = new Form())
		{
			ConverterPage page = Show(form);
			page.ConvertPage.AddItem(clip);
			ConverterConfig.OutputDir = output;
			new ConverterManager(page).StartConvert(false);
		}

		string result = Directory.GetFiles(output).Single();
		Assert.Equal("clip.mp4", Path.GetFileName(result));
		Assert.InRange(CommonClass.GetMediaDuration(result, true) / 1e6, 0.9, 1.1);
		var task = new ConvertTask { in_file = result };
		Assert.Equal(0, CommonClass.CheckInputMedia(task, true));
		Assert.Equal("h264", task.in_vcname);
		Assert.Equal("aac", task.in_acname);
	}

	[Fact]
	public void StoppingAConversionLeavesNoOutputFile()
	{
		string dir = Clips.NewFolder(), output = Clips.NewFolder();
		string clip = Make(dir, "long.mp4", "-f lavfi -i testsrc=size=640x480:rate=25:duration=60 -c:v mpeg4");
		using (var form = new Form())
		{
			ConverterPage page = Show(form);
			page.ConvertPage.AddItem(clip);
			TaskItem item = page.ConvertPage.ItemsList[0].TaskItem_;
			// A kept range of the whole clip, as the trim dialog leaves it: the conversion runs long enough to be stopped.
			item.Task.clip_time_list = new List<ClipTime> { new ClipTime { start_time = 0, clip_duration = item.Task.duration } };
			ConverterConfig.OutputDir = output;
			var converter = new ConverterManager(page);
			var worker = new Thread(() => converter.StartConvert(false));
			worker.Start();
			Clips.Pump(() => item.Progress > 0);
			ConverterManager.Instance.StopConvertAll();
			Clips.Pump(() => !worker.IsAlive);
			Assert.Equal(TaskItem.TaskState.Valid, item.ConvertState);
		}

		Assert.Empty(Directory.GetFiles(output, "*", SearchOption.AllDirectories));
	}

	/// <summary>
	/// Quit chosen for after the conversion, with the completion message on: when the batch ends, the
	/// countdown names its task, and its OK ends the main window's Application.Run, as Main runs it.
	/// </summary>
	[Fact]
	public void QuitAfterConversionEndsTheProgramAtTheCountdownsOk()
	{
		string clip = Clips.Item(Clips.NewFolder()).FileInfo.FullName;
		FormMain form = FormMain.Instance;
		Thread worker = null;
		string title = null;
		var watch = Stopwatch.StartNew();
		var timer = new System.Windows.Forms.Timer { Interval = 200 };
		timer.Tick += (s, e) =>
		{
			FormScheduleTaskCountDown countDown = Application.OpenForms.OfType<FormScheduleTaskCountDown>().FirstOrDefault();
			if (watch.Elapsed.TotalSeconds > 30)
			{
				// Gives up: the dialog that is open first, then the main window from its own loop.
				Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Modal);
				if (dialog != null)
					dialog.Close();
				else
					Application.ExitThread();
			}
			else if (countDown != null)
			{
				title = countDown.Text;
				((IButtonControl)countDown.btnOK).PerformClick();
			}
			else if (worker == null && form.Visible && !Application.OpenForms.OfType<FormTrialReminder>().Any())
			{
				ConverterPage page = form.pnlContent.Controls.OfType<ConverterPage>().Single();
				page.ConvertPage.AddItem(clip);
				ConverterConfig.OutputDir = Clips.NewFolder();
				var converter = new ConverterManager(page);
				worker = new Thread(() => converter.StartConvert(false));
				worker.Start();
			}
		};
		AppSettings.ConvertFinishTask = 4;
		ConverterConfig.PromptOnComplete = true;
		TestApp.ContinueTrialWhenReminded();
		timer.Start();
		try
		{
			StartupModule.RunMainForm(form);
		}
		finally
		{
			timer.Dispose();
			AppSettings.ConvertFinishTask = 0;
			// The next test gets a new main window, as a new start of the program would.
			typeof(FormMain).GetField("m_instance", BindingFlags.Static | BindingFlags.NonPublic).SetValue(null, null);
		}

		Assert.True(watch.Elapsed.TotalSeconds < 30, "the program did not end");
		Assert.True(form.IsDisposed);
		Assert.EndsWith("任务完成提醒窗口", title);
		worker.Join();
	}

	/// <summary>The convert page in a shown window; the completion message and folder opening are turned off, as in the settings.</summary>
	private static ConverterPage Show(Form form)
	{
		ConverterConfig.PromptOnComplete = false;
		ConverterConfig.OpenOnComplete = false;
		var page = new ConverterPage { Dock = DockStyle.Fill };
		form.Controls.Add(page);
		form.Show();
		return page;
	}

	private static string Make(string dir, string name, string args)
	{
		string file = Path.Combine(dir, name);
		using (var ffmpeg = Process.Start(new ProcessStartInfo("ffmpeg", "-v error -y " + args + " -shortest \"" + file + "\"") { UseShellExecute = false }))
			ffmpeg.WaitForExit();
		return file;
	}
}
