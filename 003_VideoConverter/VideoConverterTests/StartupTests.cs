using System.Linq;
using System.Windows.Forms;
using VideoConverter;
using Xunit;

namespace VideoConverterTests;

public class StartupTests
{
	/// <summary>
	/// Main's own start-up steps, then the main window it runs: the unregistered copy's trial
	/// reminder comes first, and the window opens on the convert page.
	/// </summary>
	[Fact]
	public void StartUpOpensMainWindowOnConvertPage()
	{
		TestApp.Start();
		FormMain form = FormMain.Instance;
		TestApp.ContinueTrialWhenReminded();
		form.Show();
		for (int i = 0; i < 50; i++)
		{
			Application.DoEvents();
			System.Threading.Thread.Sleep(20);
		}
		Assert.Contains(form.pnlContent.Controls.OfType<ConverterPage>(), page => page.Visible);
		Assert.Empty(Application.OpenForms.OfType<FormTrialReminder>());
	}
}
