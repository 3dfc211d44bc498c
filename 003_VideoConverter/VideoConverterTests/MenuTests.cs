using System;
using System.Linq;
using System.Windows.Forms;
using CommonUtility.ProjectInfoManger;
using VideoConverter;
using Xunit;

namespace VideoConverterTests;

/// <summary>The main menu's jobs: register, share, support, feedback and about.</summary>
public class MenuTests
{
	/// <summary>A wrong key is refused by FormRegister's OK with a readable message; the copy stays unregistered.</summary>
	[Fact]
	public void RegisterRefusesAWrongKey()
	{
		TestApp.Start();
		string message = null;
		Func<bool> refused = TestApp.WhenShown<FormMsgBox>(box =>
		{
			message = box.lbMessage.Text;
			((IButtonControl)box.btnOK).PerformClick();
		});
		using (var form = new FormRegister())
		{
			form.Show();
			form.txtCode.Text = "UC3K7-Q2M8H-B5T1X-W4N6P9";
			((IButtonControl)form.btnRegister).PerformClick();
		}
		Assert.True(refused());
		Assert.False(string.IsNullOrWhiteSpace(message));
		Assert.False(AppInfo.IsRegister);
	}

	/// <summary>Share: a destination picked in FormShare opens its share address, naming the product's page, in the browser.</summary>
	[Fact]
	public void SharePicksADestinationAndOpensItsAddress()
	{
		FormMain main = TestApp.ShownMainForm();
		TestApp.WhenShown<FormShare>(share => TestApp.Raise(share.Controls.OfType<UCShareItem>().First(), "OnClick", EventArgs.Empty));
		TestApp.Raise(main, "miShare_Click", null, EventArgs.Empty);
		Clips.Pump(() => TestApp.StubRecord.Contains("facebook.com/sharer.php?u=" + Uri.EscapeDataString(Urls.Product)));
	}

	/// <summary>Support, and Feedback after it, each ask the browser to open the support page.</summary>
	[Fact]
	public void SupportAndFeedbackOpenTheSupportPage()
	{
		FormMain main = TestApp.ShownMainForm();
		Func<int> opened = () => TestApp.StubRecord.Split('\n').Count(line => line == "xdg-open " + Urls.Support);
		int before = opened();
		TestApp.Raise(main, "miSupport_Click", null, EventArgs.Empty);
		Clips.Pump(() => opened() == before + 1);
		main.miFeedback.PerformClick();
		Clips.Pump(() => opened() == before + 2);
	}

	/// <summary>About shows the program's version, the one the update check compares.</summary>
	[Fact]
	public void AboutShowsTheProgramsVersion()
	{
		FormMain main = TestApp.ShownMainForm();
		string version = null;
		Func<bool> about = TestApp.WhenShown<FormAbout>(form =>
		{
			version = TestApp.Find<Label>(form).Text;
			form.Close();
		});
		TestApp.Raise(main, "miAbout_Click", null, EventArgs.Empty);
		Assert.True(about());
		Assert.Equal("Video Converter Ultimate 8.8.6.3", version);
	}
}
