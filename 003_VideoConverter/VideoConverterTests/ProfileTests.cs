using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using VideoConverter;
using VideoConverter.ProfileManager;
using Xunit;

namespace VideoConverterTests;

/// <summary>
/// Choosing the output profile (ProfileBox), the quality settings (FormSettingPreset) and converting
/// through them; the outputs are checked with ffprobe.
/// </summary>
public class ProfileTests
{
	private static readonly string Dir = Path.Combine(TestApp.Root, "profile");

	static ProfileTests()
	{
		TestApp.Start();
	}

	/// <summary>A 2 s, 320x240 H.264/AAC clip.</summary>
	private static readonly Lazy<string> Input = new Lazy<string>(() =>
	{
		Directory.CreateDirectory(Dir);
		string path = Path.Combine(Dir, "input.mp4");
		Run("ffmpeg", "-v error -y -f lavfi -i testsrc=size=320x240:rate=25:duration=2 -f lavfi -i sine=duration=2 -c:v libx264 -pix_fmt yuv420p -c:a aac -shortest \"" + path + "\"");
		return path;
	});

	private static string Run(string file, string args)
	{
		var info = new ProcessStartInfo(file, args) { UseShellExecute = false, RedirectStandardOutput = true };
		using (var p = Process.Start(info))
		{
			string output = p.StandardOutput.ReadToEnd();
			p.WaitForExit();
			return output.Trim();
		}
	}

	/// <summary>codec_name[,width,height] of each stream, one per line.</summary>
	private static string Probe(string file) =>
		Run("ffprobe", "-v error -show_entries stream=codec_name,width,height -of csv=p=0 \"" + file + "\"");

	/// <summary>Converts the input through the profile as a queued item does; returns the output file.</summary>
	private static string Convert(Profile profile, int quality)
	{
		string outDir = Path.Combine(Dir, Guid.NewGuid().ToString("N"));
		ConverterConfig.OutputDir = outDir;
		var item = new TaskItem(Input.Value);
		Assert.True(item.IsValidMedia());
		item.Quality = quality;
		item.OutProfile = profile;
		item.DoConvert();
		return Directory.GetFiles(outDir).Single();
	}

	/// <summary>Picks a profile and preset in the profile box, as the Profile drop-down does.</summary>
	private static Profile Choose(Func<ProfileBox, Control> tab, string name, string preset)
	{
		var box = new ProfileBox { CurProfile = ConverterManager.Instance.CurProfile };
		box.CreateControl();
		TestApp.Raise(tab(box), "OnClick", EventArgs.Empty);
		box.listProfile.SelectedItem = box.listProfile.Items.Single(p => p.Name == name);
		box.listPreset.SelectedItem = box.listPreset.Items.Single(p => p.Name == preset);
		TestApp.Raise(box.listPreset, "OnClick", EventArgs.Empty);
		return box.CurProfile;
	}

	[Fact]
	public void AudioProfileGivesMp3()
	{
		Profile mp3 = Choose(box => box.btnAudio, "MP3", "Standard");
		Assert.Equal("mp3", Probe(Convert(mp3, ConverterManager.Quality)));
	}

	/// <summary>
	/// The resolution changed in FormSettingPreset reaches the output; OK writes the quality back.
	/// </summary>
	[Fact]
	public void ResolutionSetInPresetDialogReachesOutput()
	{
		var form = new FormSettingPreset { CurProfile = Choose(box => box.btnVideo, "MP4", "HD 720p"), Quality = 0 };
		form.Show();
		form.cmbResolution.SelectedItem = "640x360";
		form.btnCustom.PerformClick();
		form.btnOK.PerformClick();
		Assert.Equal(DialogResult.OK, form.DialogResult);
		Assert.Equal(-1, form.Quality);
		Assert.Equal(new[] { "aac", "h264,640,360" }, Probe(Convert(form.CurProfile, form.Quality)).Split('\n').Select(s => s.Trim()).OrderBy(s => s));
	}

	/// <summary>
	/// A typed resolution that is not "WxH" numbers is refused (the selection stays); one out of
	/// range is clamped to the listed range.
	/// </summary>
	[Fact]
	public void PresetDialogRefusesBadResolution()
	{
		var form = new FormSettingPreset { CurProfile = Choose(box => box.btnVideo, "MP4", "HD 720p") };
		form.Show();
		form.cmbResolution.Text = "abc";
		TestApp.Raise(form.cmbResolution, "OnValidated", EventArgs.Empty);
		Assert.Equal("1280x720", form.cmbResolution.SelectedItem);
		form.cmbResolution.Text = "9000x9000";
		TestApp.Raise(form.cmbResolution, "OnValidated", EventArgs.Empty);
		Assert.Equal("3840x2160", form.cmbResolution.SelectedItem);
		form.Close();
	}
}
