using System;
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
			// As a debugger has it: a control touched off its own thread throws.
			Control.CheckForIllegalCrossThreadCalls = true;
			try
			{
				Assert.Equal(DragDropEffects.Copy, Drop(page, plain, tracks, text));
			}
			finally
			{
				Control.CheckForIllegalCrossThreadCalls = false;
			}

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
	public void AFileThatIsNotMediaBecomesAnInvalidRowWithoutErrors()
	{
		string fake = Path.Combine(Clips.NewFolder(), "x.mp4");
		File.WriteAllText(fake, "not media");
		var errors = new List<Exception>();
		ThreadExceptionEventHandler record = (s, e) => errors.Add(e.Exception);
		Application.ThreadException += record;
		try
		{
			using (var form = new Form())
			{
				ConverterPage page = Show(form);
				Drop(page, fake);
				form.Refresh();
				Application.DoEvents();
				Assert.Equal(TaskItem.TaskState.Invalid, page.ConvertPage.ItemsList.Single().TaskItem_.ConvertState);
			}
		}
		finally
		{
			Application.ThreadException -= record;
		}
		Assert.Empty(errors);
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

	/// <summary>The unregistered copy can't merge: switching merge on brings up the trial reminder, and the switch goes back off.</summary>
	[Fact]
	public void MergeIsRefusedToTheUnregisteredCopy()
	{
		string dir = Clips.NewFolder();
		using (var form = new Form())
		{
			ConverterPage page = Show(form);
			page.ConvertPage.AddItem(Make(dir, "a.mp4", Short));
			page.ConvertPage.AddItem(Make(dir, "b.mp4", Short));
			var merge = TestApp.Find<ucSwitch>(page, "UcSwitchMerge");
			Assert.True(merge.Enabled);
			Func<bool> reminded = TestApp.ContinueTrialWhenReminded();
			TestApp.Raise(merge, "OnMouseClick", new MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0));
			Assert.True(reminded());
			Assert.False(merge.IsOn);
		}
	}

	/// <summary>
	/// The list's commands on the selected row: media information shows its probed streams, open file
	/// location and the output folder's open button go to the file manager.
	/// </summary>
	[Fact]
	public void SelectedRowsInformationAndLocation()
	{
		string dir = Clips.NewFolder();
		File.WriteAllText(Path.Combine(dir, "sub.srt"), "1\n00:00:00,000 --> 00:00:01,000\nHello\n");
		string clip = Make(dir, "tracks.mkv", Short + " -f lavfi -i sine=frequency=880:duration=1 -i \"" + Path.Combine(dir, "sub.srt") + "\" -map 0 -map 1 -map 2 -map 3 -c:s srt");
		using (var form = new Form())
		{
			ConverterPage page = Show(form);
			page.ConvertPage.AddItem(clip);
			string shown = null;
			TestApp.WhenShown<FormInformation>(info =>
			{
				shown = info.Controls[0].Text;
				info.Close();
			});
			TestApp.Raise(page, "HandleInfoButtonClick", null, EventArgs.Empty);
			Assert.Contains("Video: h264, 160x120", shown);
			Assert.Contains("Audio track #2", shown);
			Assert.Contains("Subtitle track #3: subrip", shown);

			TestApp.Raise(page, "HandleOpenFileClick", null, EventArgs.Empty);
			ConverterConfig.OutputDir = Path.Combine(dir, "Out");
			TestApp.Raise(page, "BtnSaveto_Click", null, EventArgs.Empty);
			Clips.Pump(() => TestApp.StubRecord.Contains("explorer.exe /n,/select," + clip)
				&& TestApp.StubRecord.Contains("explorer.exe /n,/select," + ConverterConfig.OutputDir));
		}
	}

	/// <summary>Add folder: the media of the folder picked in the dialog, and of its subfolders, become rows.</summary>
	[Fact]
	public void AddFolderAddsTheMediaOfTheFolderAndItsSubfolders()
	{
		string dir = Clips.NewFolder();
		Directory.CreateDirectory(Path.Combine(dir, "sub"));
		string top = Make(dir, "top.mp4", Short), nested = Make(Path.Combine(dir, "sub"), "nested.avi", Short);
		File.WriteAllText(Path.Combine(dir, "notes.txt"), "not media");
		using (var form = new Form())
		{
			ConverterPage page = Show(form);
			TestApp.WhenShown<Form>(dialog =>
			{
				Control tree = TestApp.All(dialog).First(c => c.GetType().Name == "FolderBrowserTreeView");
				((FolderBrowserDialog)tree.GetType().GetField("parentDialog", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(tree)).SelectedPath = dir;
				((IButtonControl)TestApp.All(dialog).OfType<Button>().First(b => b == dialog.AcceptButton)).PerformClick();
			}, dialog => TestApp.All(dialog).Any(c => c.GetType().Name == "FolderBrowserTreeView"));
			TestApp.Raise(page, "AddFolder_Click", null, EventArgs.Empty);
			Assert.Equal(new[] { nested, top }, page.ConvertPage.ItemsList.Select(i => i.TaskItem_.FileInfo.FullName).OrderBy(f => f));
		}
	}

	/// <summary>A row's remove button takes that row once confirmed; Clear takes the rest once confirmed.</summary>
	[Fact]
	public void RemoveTakesTheRowAndClearTheRest()
	{
		string dir = Clips.NewFolder();
		string a = Make(dir, "a.mp4", Short), b = Make(dir, "b.mp4", Short), c = Make(dir, "c.mp4", Short);
		ConverterConfig.ConfirmOnDelete = true;
		using (var form = new Form())
		{
			ConverterPage page = Show(form);
			foreach (string clip in new[] { a, b, c })
				page.ConvertPage.AddItem(clip);
			string question = null;
			TestApp.WhenShown<FormMsgBox>(box =>
			{
				question = box.Text + box.lbMessage.Text;
				((IButtonControl)box.btnOK).PerformClick();
			});
			TestApp.Raise(page.ConvertPage.ItemsList[1], "OnDeleteClick", null, EventArgs.Empty);
			Assert.Equal(new[] { a, c }, page.ConvertPage.ItemsList.Select(i => i.TaskItem_.FileInfo.FullName));
			Assert.DoesNotContain("IDS_", question);

			Func<bool> asked = TestApp.WhenShown<FormMsgBox>(box => ((IButtonControl)box.btnOK).PerformClick());
			TestApp.Raise(page, "BtnClear_Click", null, EventArgs.Empty);
			Assert.True(asked());
			Assert.Empty(page.ConvertPage.ItemsList);
		}
	}

	/// <summary>
	/// Deleting a row while every row after it is hidden returns, and the row is gone; deleting the
	/// last row while every row is hidden raises nothing.
	/// </summary>
	[Fact]
	public void DeletingARowWhileTheRowsAfterItAreHiddenReturns()
	{
		string dir = Clips.NewFolder();
		string a = Make(dir, "a.mp4", Short), b = Make(dir, "b.mp4", Short), c = Make(dir, "c.mp4", Short);
		ConverterConfig.ConfirmOnDelete = false;
		using (var form = new Form())
		{
			ConverterPage page = Show(form);
			foreach (string clip in new[] { a, b, c })
				page.ConvertPage.AddItem(clip);
			List<ConvertItem> rows = page.ConvertPage.ItemsList.ToList();
			rows[1].Visible = rows[2].Visible = false;
			var delete = new Thread(() => TestApp.Raise(rows[0], "OnDeleteClick", null, EventArgs.Empty)) { IsBackground = true };
			delete.Start();
			Assert.True(delete.Join(TimeSpan.FromSeconds(10)), "deleting the row did not return");
			Assert.Equal(new[] { b, c }, page.ConvertPage.ItemsList.Select(i => i.TaskItem_.FileInfo.FullName));

			TestApp.Raise(rows[2], "OnDeleteClick", null, EventArgs.Empty);
			Assert.Equal(new[] { b }, page.ConvertPage.ItemsList.Select(i => i.TaskItem_.FileInfo.FullName));
		}
	}

	/// <summary>
	/// A batch whose first file fails (it was media when added) and that is stopped during the
	/// second: the first row says it failed, and its buttons can be used again.
	/// </summary>
	[Fact]
	public void AFailedRowsButtonsCanBeUsedAgain()
	{
		string dir = Clips.NewFolder();
		string broken = Make(dir, "broken.mp4", Short), clip = Make(dir, "long.mp4", "-f lavfi -i testsrc=size=640x480:rate=25:duration=60 -c:v mpeg4");
		using (var form = new Form())
		{
			ConverterPage page = Show(form);
			page.ConvertPage.AddItem(broken);
			page.ConvertPage.AddItem(clip);
			File.WriteAllText(broken, "not media");
			ConvertItem failed = page.ConvertPage.ItemsList[0];
			TaskItem item = page.ConvertPage.ItemsList[1].TaskItem_;
			item.Task.clip_time_list = new List<ClipTime> { new ClipTime { start_time = 0, clip_duration = item.Task.duration } };
			ConverterConfig.OutputDir = Clips.NewFolder();
			var converter = new ConverterManager(page);
			var worker = new Thread(() => converter.StartConvert(false));
			worker.Start();
			Clips.Pump(() => item.Progress > 0);
			ConverterManager.Instance.StopConvertAll();
			Clips.Pump(() => !worker.IsAlive);

			Assert.Equal(TaskItem.TaskState.ConvertFailed, failed.TaskItem_.ConvertState);
			Assert.All(new Control[] { failed.btnRemove, failed.btnTrim, failed.btnCrop, failed.btnEffect, failed.btnPlay, failed.btnConvert },
				button => Assert.True(button.Enabled, button.Name));
		}
	}

	/// <summary>
	/// Quit chosen for after the conversion, with the completion message on: when the batch ends, the
	/// countdown names its task, and its OK ends the main window's Application.Run, as Main runs it.
	/// </summary>
	[Fact]
	public void QuitAfterConversionEndsTheProgramAtTheCountdownsOk()
	{
		string clip = Clips.Item(Clips.NewFolder()).FileInfo.FullName;
		FormMain form = TestApp.ShownMainForm();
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

	/// <summary>Lock chosen for after the conversion: the countdown names it, and its OK asks the system to lock.</summary>
	[Fact]
	public void LockAfterConversionReachesTheSystemAtTheCountdownsOk()
	{
		TestApp.Start();
		string title = null;
		Func<bool> counted = TestApp.WhenShown<FormScheduleTaskCountDown>(countDown =>
		{
			title = countDown.Text;
			((IButtonControl)countDown.btnOK).PerformClick();
		});
		AppSettings.ConvertFinishTask = 2;
		try
		{
			FormMain.ConvertFinishTask();
		}
		finally
		{
			AppSettings.ConvertFinishTask = 0;
		}
		Assert.True(counted());
		Assert.Contains("锁定", title);
		Assert.Contains("SystemOperation Lock", TestApp.StubRecord);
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

	/// <summary>
	/// Drags the files over the empty page and drops them there, as an X11 drag source does, which
	/// offers Copy only; returns the effect the page answers while the files are dragged over it.
	/// </summary>
	private static DragDropEffects Drop(ConverterPage page, params string[] files)
	{
		Panel content = TestApp.Find<Panel>(page, "pnlContent");
		var data = new DataObject(DataFormats.FileDrop, files);
		var over = new DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None);
		TestApp.Raise(content, "OnDragOver", over);
		TestApp.Raise(content, "OnDragDrop", new DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, over.Effect));
		return over.Effect & over.AllowedEffect;
	}

	/// <summary>The ffmpeg inputs of a 1 s, 160x120 clip with sound.</summary>
	private const string Short = "-f lavfi -i testsrc=size=160x120:rate=25:duration=1 -f lavfi -i sine=duration=1";

	private static string Make(string dir, string name, string args)
	{
		string file = Path.Combine(dir, name);
		using (var ffmpeg = Process.Start(new ProcessStartInfo("ffmpeg", "-v error -y " + args + " -shortest \"" + file + "\"") { UseShellExecute = false }))
			ffmpeg.WaitForExit();
		return file;
	}
}
