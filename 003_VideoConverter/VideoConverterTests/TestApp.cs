using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using VideoConverter;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace VideoConverterTests;

/// <summary>
/// The program's own start-up (StartupModule.Start, as Main runs it), done once for all tests.
/// </summary>
internal static class TestApp
{
	private static readonly object gate = new object();

	private static bool started;

	/// <summary>This run's folder: the per-user settings and every test's files, gone when the run ends.</summary>
	public static readonly string Root = Path.Combine(Path.GetTempPath(), "vc-tests-" + Guid.NewGuid().ToString("N"));

	public static void Start()
	{
		lock (gate)
		{
			if (!started)
			{
				// The per-user configuration folder (Mono's ApplicationData) is this run's, not the user's.
				Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "config"));
				AppDomain.CurrentDomain.DomainUnload += (s, e) => Directory.Delete(Root, true);
				StartupModule.Start();
				// The test host is the process, so Application.StartupPath is its folder: the language files
				// copied beside the program are loaded from here, as Initialization.Initialize loads them.
				new CommonUtility.LangUtils.LangUtils().GetLangFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Lang"), true);
				CommonUtility.LangHelper.Load(AppSettings.languageCurrent);
				started = true;
			}
		}
	}

	/// <summary>
	/// Does what a user does when the unregistered copy's trial reminder comes up: presses Continue.
	/// The timer runs inside the reminder's own modal loop.
	/// </summary>
	public static void ContinueTrialWhenReminded()
	{
		var timer = new Timer { Interval = 200 };
		timer.Tick += (s, e) =>
		{
			FormTrialReminder reminder = Application.OpenForms.OfType<FormTrialReminder>().FirstOrDefault();
			if (reminder != null)
			{
				timer.Dispose();
				((IButtonControl)reminder.btnEvaluate).PerformClick();
			}
		};
		timer.Start();
	}

	/// <summary>The controls under a control, at every depth.</summary>
	public static IEnumerable<Control> All(Control root)
	{
		foreach (Control c in root.Controls)
		{
			yield return c;
			foreach (Control d in All(c))
			{
				yield return d;
			}
		}
	}

	public static T Find<T>(Control root, string name = null) where T : Control
	{
		return All(root).OfType<T>().First(c => name == null || c.Name == name);
	}
}
