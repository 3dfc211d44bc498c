using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using VideoConverter;
using Xunit;

namespace VideoConverterTests;

/// <summary>The main menu's help items: feedback and About.</summary>
public class HelpMenuTests
{
	/// <summary>Feedback asks the browser (its stand-in) to open the support page.</summary>
	[Fact]
	public void FeedbackOpensTheSupportPageInTheBrowser()
	{
		TestApp.Start();
		FormMain.Instance.miFeedback.PerformClick();
		Clips.Pump(() => File.Exists(TestApp.StubLog) && File.ReadAllText(TestApp.StubLog).Contains("xdg-open " + CommonUtility.ProjectInfoManger.Urls.Support));
	}

	/// <summary>About shows the program's version, the one the update check compares.</summary>
	[Fact]
	public void AboutShowsTheProgramsVersion()
	{
		TestApp.Start();
		string shown = null;
		var timer = new Timer { Interval = 200 };
		timer.Tick += (s, e) =>
		{
			FormAbout about = Application.OpenForms.OfType<FormAbout>().FirstOrDefault();
			if (about != null)
			{
				timer.Dispose();
				shown = TestApp.Find<Label>(about).Text;
				about.Close();
			}
		};
		timer.Start();
		typeof(FormMain).GetMethod("miAbout_Click", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(FormMain.Instance, new object[] { null, null });
		Assert.Equal("Video Converter Ultimate 8.8.6.3", shown);
	}
}
