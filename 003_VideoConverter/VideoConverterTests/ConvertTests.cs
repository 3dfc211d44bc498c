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
			Assert.Equal(DragDropEffects.Copy, Drop(page, plain, tracks, text));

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
		typeof(Control).GetMethod("OnDragOver", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(content, new object[] { over });
		typeof(Control).GetMethod("OnDragDrop", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(content, new object[] { new DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, over.Effect) });
		return over.Effect & over.AllowedEffect;
	}

	private static string Make(string dir, string name, string args)
	{
		string file = Path.Combine(dir, name);
		using (var ffmpeg = Process.Start(new ProcessStartInfo("ffmpeg", "-v error -y " + args + " -shortest \"" + file + "\"") { UseShellExecute = false }))
			ffmpeg.WaitForExit();
		return file;
	}
}
