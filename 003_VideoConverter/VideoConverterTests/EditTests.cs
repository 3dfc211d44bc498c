using System;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using AssemConverter.Media.FFMpeg;
using VideoConverter;
using VideoConverter.Controls.Custom;
using Xunit;

namespace VideoConverterTests;

/// <summary>Edit: what the dialog saves into the row's task.</summary>
public class EditTests
{
	[Fact]
	public void SavedEditsReachTheTask()
	{
		SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
		string dir = Clips.NewFolder();
		TaskItem item = Clips.Item(dir);
		string srt = Path.Combine(dir, "clip.srt");
		File.WriteAllText(srt, "1\n00:00:00,000 --> 00:00:09,000\nHello\n");

		using (var form = new FormEdit(item))
		{
			// Crop 200x100 from (60,70); a left edge past the picture is held inside it.
			form.chkCrop.Checked = true;
			form.udCropW.Value = 200;
			form.udCropH.Value = 100;
			form.udCropX.Value = 1000;
			Assert.Equal(120, form.udCropX.Value);
			form.udCropX.Value = 60;
			form.udCropY.Value = 70;
			form.chkCrop.Checked = false;
			TestApp.Raise(form, "InitCropTab");
			form.cmbAspectRatio.ComboBox.SelectedItem = S.Crop_Original;

			TestApp.Raise(form, "BtnRotateLeft_Click", null, EventArgs.Empty);
			form.tbBrightness.Value = 40;
			TestApp.Raise(form, "Brightness_ValueChanged", null, EventArgs.Empty);
			form.tbVolume.Value = 150;
			TestApp.Raise(form, "Volume_ValueChanged", null, EventArgs.Empty);

			TestApp.Raise(form, "InitSubtitleTab");
			form.txtSubtitle.Text = srt;

			// Two text watermarks; the one left without text is not drawn and spoils nothing.
			TestApp.Raise(form, "BtnAddText_Click", null, EventArgs.Empty);
			TestApp.Raise(form, "BtnAddText_Click", null, EventArgs.Empty);
			item.WatermarksSource.OfType<Watermark>().First().Text = "Watermark";

			TestApp.Raise(form, "SaveToTask");
		}

		ConvertTask task = item.Task;
		Assert.Equal(new Rectangle(60, 70, 200, 100), task.crop_rect);
		Assert.True(item.IsCrop);
		Assert.Equal(1, task.transpose);
		Assert.Equal(40, task.brightness);
		Assert.Equal(150, task.volume);
		Assert.Equal(srt, task.sub_info.subtitles_path);
		Assert.Equal("&H0000FFFF", task.sub_info.subtitle_params.pPrimaryColour);

		// The conversion draws the watermarks into one overlay picture.
		typeof(TaskItem).GetMethod("InternalSetTask", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(item, new object[] { task });
		// The text watermark sits in the middle of the overlay picture.
		using (var overlay = new Bitmap(item.Task.warter_img_path))
			Assert.Contains(Enumerable.Range(overlay.Width / 3, overlay.Width / 3), x => overlay.GetPixel(x, overlay.Height / 2).A > 0);
	}

	[Fact]
	public void AnAudioDelayTakesThePlaceOfTheSpeedAndPutsTheSoundLater()
	{
		Clips.UseLoopContext();
		string dir = Clips.NewFolder(), output = Clips.NewFolder();
		TaskItem item = Clips.Item(dir);
		CultureInfo culture = CultureInfo.CurrentCulture;
		// A culture that writes decimals with a comma: the box still reads back the delay it shows.
		CultureInfo.CurrentCulture = new CultureInfo("de-DE");
		try
		{
			using (var form = new FormEdit(item))
			{
				TestApp.Raise(form, "InitCropTab");
				form.tbSpeed.Value = 2000;
				TestApp.Raise(form, "Speed_ValueChanged", null, EventArgs.Empty);
				form.udTimeDelaySynchronize.Value = 500;
				Assert.Equal(0, form.tbSpeed.Value);
				// Leaving the box reads back the "0.5s" it shows.
				typeof(UpDownBox<long>).GetMethod("TextBoxContent_Validated", BindingFlags.Instance | BindingFlags.NonPublic)
					.Invoke(form.udTimeDelaySynchronize, new object[] { new TextBox { Text = form.udTimeDelaySynchronize.Text }, EventArgs.Empty });
				TestApp.Raise(form, "SaveToTask");
			}
		}
		finally
		{
			CultureInfo.CurrentCulture = culture;
		}

		Assert.Equal(1.0, item.Task.pts_rate);
		Assert.Equal(-500000, item.Task.adelay);
		ConverterConfig.OutputDir = output;
		item.StartConvert(dir);
		Assert.InRange(SoundStart(Directory.GetFiles(output).Single()), 0.45, 0.55);
	}

	/// <summary>A wheel step over the focused crop width box, then leaving the box: the width stays the wheeled one.</summary>
	[Fact]
	public void AWheelStepOnACropBoxStaysWhenTheBoxIsLeft()
	{
		Clips.UseLoopContext();
		TaskItem item = Clips.Item(Clips.NewFolder());
		using (var form = new FormEdit(item))
		{
			form.Show();
			// The preview starts before the dialog is closed (closing it sooner throws in the player's view model).
			var player = TestApp.Find<PicturePlayer>(form);
			Clips.Pump(() => player.VPCls != null && player.VPCls.sdl_init_done);
			form.chkCrop.Checked = true;
			form.udCropW.Value = 200;
			TextBox text = TestApp.Find<TextBox>(form.udCropW);
			TestApp.Raise(text, "OnEnter", EventArgs.Empty);
			TestApp.Raise(text, "OnMouseWheel", new MouseEventArgs(MouseButtons.None, 0, 0, 0, 120));
			TestApp.Raise(text, "OnLeave", EventArgs.Empty);
			TestApp.Raise(text, "OnValidated", EventArgs.Empty);
			Assert.Equal(201, form.udCropW.Value);
		}
	}

	[Fact]
	public void RemovingTheSecondOfTwoTextWatermarksKeepsTheFirst()
	{
		SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
		TaskItem item = Clips.Item(Clips.NewFolder());
		using (var form = new FormEdit(item))
		{
			TestApp.Raise(form, "InitWatermarkTab");
			TestApp.Raise(form, "BtnAddText_Click", null, EventArgs.Empty);
			Watermark hello = item.WatermarksSource.OfType<Watermark>().Single();
			hello.Text = "HELLO";
			TestApp.Raise(form, "BtnAddText_Click", null, EventArgs.Empty);
			TestApp.Raise(form, "BtnWaterMarkRemove_Click", null, EventArgs.Empty);
			Assert.Equal(new[] { hello }, TestApp.All(form).OfType<ucWatermarkItem>().Select(i => i.Watermark));
			TestApp.Raise(form, "SaveToTask");
			Assert.Equal(new[] { hello }, item.WatermarksSource.OfType<Watermark>());
		}
	}

	[Fact]
	public void TheImageAndSubtitleDialogsTakeTheirFilters()
	{
		using (var dialog = new OpenFileDialog())
		{
			dialog.Filter = FileTypes.GetImagesFilter(false);
			dialog.Filter = FileTypes.GetSubtitlesFilter(false);
		}
	}

	/// <summary>Seconds of silence before the first sound of a file's audio.</summary>
	private static double SoundStart(string file)
	{
		using (var ffmpeg = Process.Start(new ProcessStartInfo("ffmpeg", "-nostats -i \"" + file + "\" -af silencedetect=d=0.1 -f null -")
			{ UseShellExecute = false, RedirectStandardError = true }))
		{
			Match start = Regex.Match(ffmpeg.StandardError.ReadToEnd(), @"silence_start: 0\b.*?silence_end: ([\d.]+)", RegexOptions.Singleline);
			ffmpeg.WaitForExit();
			return start.Success ? double.Parse(start.Groups[1].Value, CultureInfo.InvariantCulture) : 0;
		}
	}
}
