using System.Linq;
using VideoConverter;
using Xunit;

namespace VideoConverterTests;

public class StartupTests
{
	/// <summary>
	/// Main's own start-up steps, then the main window it runs: the window opens on the convert page.
	/// </summary>
	[Fact]
	public void StartUpOpensMainWindowOnConvertPage()
	{
		TestApp.Start();
		FormMain form = FormMain.Instance;
		form.Show();
		Assert.Contains(form.pnlContent.Controls.OfType<ConverterPage>(), page => page.Visible);
	}
}
