using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CommonUtility;
using CommonUtility.LangUtils;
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
		FormMain form = TestApp.ShownMainForm();
		for (int i = 0; i < 50; i++)
		{
			Application.DoEvents();
			System.Threading.Thread.Sleep(20);
		}
		Assert.Contains(form.pnlContent.Controls.OfType<ConverterPage>(), page => page.Visible);
		Assert.True(TestApp.Reminded());
		Assert.Empty(Application.OpenForms.OfType<FormTrialReminder>());
	}

	/// <summary>
	/// The first start's language (which no file holds) gives the English texts, so the trial
	/// reminder's buttons have captions; picked in FormLanguage, Chinese gives the Chinese ones.
	/// </summary>
	[Fact]
	public void TrialReminderButtonsHaveCaptionsInTheChosenLanguage()
	{
		TestApp.Start();
		Assert.Equal(new[] { "Register", "Buy Now", "Continue" }, ReminderCaptions());
		string language = AppSettings.languageCurrent;
		try
		{
			PickLanguage("zh-CN");
			Assert.Equal(new[] { "请输入购买的授权码", "购买授权", "继续评估体验" }, ReminderCaptions());
		}
		finally
		{
			PickLanguage("en");
			AppSettings.languageCurrent = language;
		}
	}

	/// <summary>
	/// A window holding the convert page, with its merge switch, shown and then disposed: a later
	/// change of language raises nothing.
	/// </summary>
	[Fact]
	public void ALanguageChangeAfterADisposedSwitchRaisesNothing()
	{
		TestApp.Start();
		using (var form = new Form())
		{
			form.Controls.Add(new ConverterPage { Dock = DockStyle.Fill });
			form.Show();
		}
		try
		{
			LangHelper.ChangedLanguage(Languages.LangInfo.Find(l => l.LanguageName == "zh-CN"));
		}
		finally
		{
			LangHelper.ChangedLanguage(Languages.LangInfo.Find(l => l.LanguageName == "en"));
		}
	}

	private static string[] ReminderCaptions()
	{
		using (var reminder = new FormTrialReminder())
			return new[] { reminder.btnRegister.TextStr, reminder.btnPurchase.TextStr, reminder.btnEvaluate.TextStr };
	}

	private static void PickLanguage(string name)
	{
		// Pages that earlier tests made and disposed stay on the static event (the program has one page all
		// its life): drop their handlers first.
		FieldInfo changed = typeof(LangHelper).GetField("LanguageChangedEvent", BindingFlags.Static | BindingFlags.NonPublic);
		var handlers = (Delegate)changed.GetValue(null);
		if (handlers != null)
			changed.SetValue(null, Delegate.Combine(handlers.GetInvocationList().Where(h => !(h.Target is Control c && c.IsDisposed)).ToArray()));
		using (var form = new FormLanguage())
			TestApp.Raise(form.Controls.OfType<LangItem>().First(item => item.LangName == name), "OnClick", EventArgs.Empty);
	}

	/// <summary>
	/// Closing the main window, the user picks the tray in FormClose: the window hides, and comes back
	/// on a click of the tray icon.
	/// </summary>
	[Fact]
	public void TrayIconClickShowsWindowClosedToTray()
	{
		FormMain form = TestApp.ShownMainForm();
		AppSettings.ConfirmOnClose = true;
		AppSettings.CloseToTray = false;
		Func<bool> asked = TestApp.WhenShown<FormClose>(dialog =>
		{
			dialog.radCloseToTray.PerformClick();
			((IButtonControl)dialog.btnOK).PerformClick();
		});
		form.Close();
		Assert.True(asked());
		Assert.True(AppSettings.CloseToTray);
		Assert.False(form.Visible);
		var icon = (NotifyIcon)typeof(FormMain).GetProperty("notifyIcon", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
		TestApp.Raise(icon, "OnMouseUp", new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0));
		Clips.Pump(() => form.Visible);
	}

	/// <summary>
	/// The shown main window's handle is where a second copy's check (just after AppSettings.Load)
	/// finds it, and the copy-data message that copy sends (Win32.SendArgs) brings the window up.
	/// </summary>
	[Fact]
	public void SecondCopyFindsMainWindowAndItsMessageShowsIt()
	{
		FormMain form = TestApp.ShownMainForm();
		AppSettings.Load();
		Assert.Equal(form.Handle.ToInt32(), AppSettings.GetMainWindowHandle());
		form.Hide();
		TestApp.Raise(form, "WndProc", Message.Create(form.Handle, 74, IntPtr.Zero, IntPtr.Zero));
		Clips.Pump(() => form.Visible);
	}
}
