using System;
using System.Collections.Generic;
using System.Diagnostics;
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

	/// <summary>The host stand-ins' record ($VC_STUB_LOG), in this run's folder.</summary>
	public static readonly string StubLog = Path.Combine(Root, "stubs.log");

	/// <summary>The tree's stubs/ folder, above the tests' build folder.</summary>
	public static string Stubs
	{
		get
		{
			string root = AppDomain.CurrentDomain.BaseDirectory;
			while (!Directory.Exists(Path.Combine(root, "stubs")))
			{
				root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar));
			}
			return Path.Combine(root, "stubs");
		}
	}

	public static void Start()
	{
		lock (gate)
		{
			if (!started)
			{
				// The per-user configuration folder (Mono's ApplicationData) is this run's, not the user's.
				Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "config"));
				// As in the README's start command, the host stand-ins of stubs/bin come first on PATH and
				// the browser stand-in is the registry's browser (in Mono's machine registry, this run's).
				Environment.SetEnvironmentVariable("PATH", Path.Combine(Stubs, "bin") + Path.PathSeparator + Environment.GetEnvironmentVariable("PATH"));
				Environment.SetEnvironmentVariable("VC_STUB_LOG", StubLog);
				Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Root, "registry"));
				Process.Start(new ProcessStartInfo(Path.Combine(Stubs, "bin", "register-browser")) { UseShellExecute = false }).WaitForExit();
				AppDomain.CurrentDomain.DomainUnload += (s, e) => Directory.Delete(Root, true);
				StartupModule.Start();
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
