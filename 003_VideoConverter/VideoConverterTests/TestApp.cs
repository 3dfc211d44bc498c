using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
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

	/// <summary>What the host stand-ins (file manager, browser, system) were asked to do in this run.</summary>
	public static string StubRecord => File.Exists(StubLog) ? File.ReadAllText(StubLog) : "";

	/// <summary>The tree's stubs/ folder, above the tests' build folder.</summary>
	public static string Stubs
	{
		get
		{
			string dir = AppDomain.CurrentDomain.BaseDirectory;
			while (!Directory.Exists(Path.Combine(dir, "stubs")))
				dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar));
			return Path.Combine(dir, "stubs");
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
	/// </summary>
	public static Func<bool> ContinueTrialWhenReminded()
	{
		return WhenShown<FormTrialReminder>(reminder => ((IButtonControl)reminder.btnEvaluate).PerformClick());
	}

	/// <summary>
	/// When a window of type T that matches comes up, does in it what the user does; the timer runs
	/// inside the window's own modal loop. The answer tells whether it came up.
	/// </summary>
	public static Func<bool> WhenShown<T>(Action<T> act, Func<T, bool> match = null) where T : Form
	{
		bool shown = false;
		var timer = new Timer { Interval = 200 };
		timer.Tick += (s, e) =>
		{
			T form = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible && (match == null || match(f)));
			if (form != null)
			{
				timer.Dispose();
				shown = true;
				act(form);
			}
		};
		timer.Start();
		return () => shown;
	}

	/// <summary>Whether the trial reminder came up at the main window's first showing.</summary>
	public static Func<bool> Reminded;

	private static FormMain shown;

	/// <summary>The main window, shown as Main runs it; at its first showing, past the trial reminder.</summary>
	public static FormMain ShownMainForm()
	{
		Start();
		if (shown != FormMain.Instance)
		{
			shown = FormMain.Instance;
			Reminded = ContinueTrialWhenReminded();
		}
		shown.Show();
		return shown;
	}

	/// <summary>Calls an object's own non-public method (a handler, or the control's On... that a real event calls).</summary>
	public static object Raise(object target, string method, params object[] args)
	{
		return target.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.FlattenHierarchy).Invoke(target, args);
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
