/*
 * Starts the video converter's Windows Forms application and keeps it running until the main
 * window closes. Main calls Start, which sets up logging, error handlers, Windows Forms styles,
 * the command line, the product's identity, settings, an optional single-instance check and the
 * modules, in that order. It then runs FormMain.Instance and afterwards uninitializes the modules,
 * saves settings and releases the single-instance mutex. Static fields hold the logger, the
 * error-reported flag and the main form. Most members below are one-line wrappers around
 * framework, log4net or Visual Basic runtime calls.
 */
global using ProjectInfoManger = CommonUtility.ProjectInfoManger;
using CommonUtility;
using log4net;
using log4net.Config;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using Utils.WinAPI;

namespace VideoConverter;

internal sealed class StartupModule
{
	/// <summary>
	/// Assigned in Start; each exception handler checks it for null and logs nothing while it is
	/// unset.
	/// </summary>
	private static ILog logger;

	private static bool isCommandLineHandled;

	/// <summary>
	/// Set only through MarkErrorReported, when ParseCommandLineArgs finds a matching argument.
	/// </summary>
	private static bool isErrorReported;

	private static FormMain mainForm;

	public static bool IsCommandLineHandled
	{
		get
		{
			return isCommandLineHandled;
		}
		set
		{
			isCommandLineHandled = value;
		}
	}

	public static bool IsErrorReported
	{
		get
		{
			return isErrorReported;
		}
		set
		{
			isErrorReported = value;
		}
	}

	/// <summary>
	/// Main assigns this from FormMain.Instance in the same expression that hands the form to
	/// Application.Run.
	/// </summary>
	public static FormMain MainForm
	{
		get
		{
			return mainForm;
		}
		set
		{
			mainForm = value;
		}
	}

	[STAThread]
	public static void Main()
	{
		Start(true);
		// Application.Run blocks until the main form closes, so the next three lines are the
		// shutdown path.
		RunMainForm(MainForm = FormMain.Instance);
		Initialization.UnInitialize();
		AppSettings.Save();
		// The mutex is released only after settings are saved, so a second copy that starts now
		// finds the saved state.
		SingleInstance.ReleaseMutex();
	}

	/// <summary>
	/// Everything Main does before the main window runs: logging, error handlers, styles, the
	/// command line, the product's identity, settings, the single-instance check and the modules.
	/// The check (which ends a second copy) is Main's alone: a test host is not the program's process.
	/// </summary>
	internal static void Start(bool checkSingleInstance = false)
	{
		// log4net.config writes the log file into the folder this variable names.
		SetEnvironmentVariable("VIDEOCONVERTER_LOG_DIR", GetFullName(GetParentDirectory(GetUserAppDataPath())));
		// Runs after the environment variable is set so that the configuration can use it when
		// log4net reads it here.
		XmlConfigurator.Configure(new FileInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log4net.config")));
		logger = (ILog)GetLogger(nameof(StartupModule));
		// CatchException sends UI-thread exceptions to the ThreadException event; Windows Forms
		// accepts this only before any control is created.
		SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException);
		AddThreadExceptionHandler(new ThreadExceptionEventHandler(OnThreadException));
		((AppDomain)GetCurrentDomain()).UnhandledException += OnUnhandledException;
		// Together these three handlers log UI-thread, other-thread and unobserved task
		// exceptions.
		TaskScheduler.UnobservedTaskException += OnUnobservedTaskException;
		LogStartup(logger);
		EnableVisualStyles();
		// SetCompatibleTextRenderingDefault throws if a window already exists, so this has to come
		// before any form is created.
		SetCompatibleTextRendering(false);
		InitializeDependencies();
		HandleCommandLineArgs(GetCommandLineArgs(), logger);
		// Config and AppSettings build their paths from the product's identity, so it comes first.
		InitAppInfo(default, ProjectInfoManger.Products.AppNameEnum.VideoConverterUltimate, Application.CompanyName, "license.ini");
		InitializeProjectCore();
		AppSettings.Load();
		if (checkSingleInstance)
		{
			// CheckSingleInstance reads the main window handle from settings, so it runs after
			// AppSettings.Load.
			StartSingleInstanceCheck();
		}
		Initialization.Initialize();
	}

	private static void CheckSingleInstance()
	{
		try
		{
			// CreateMutex returning false means another copy already holds the mutex.
			if (!SingleInstance.CreateMutex())
			{
				int hWnd = AppSettings.GetMainWindowHandle();
				// A handle of 0 means no window handle is stored. The message box appears in that
				// case or when sending the arguments fails.
				if (hWnd == 0 || !Win32.SendArgs((IntPtr)hWnd, (string)GetLocalizedText(37804)))
				{
					string productName = ProjectInfoManger.AppInfo.ProductName;
					MessageBox.Show(LangHelper.GetLang((string)GetLocalizedText(37840), "").Replace((string)GetLocalizedText(37872), productName), productName, MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
				// The second copy exits with code 1 whether or not its arguments reached the first
				// copy.
				Environment.Exit(1);
			}
		}
		catch (Exception ex)
		{
			// Any exception from the check is recorded and then cleared, so Start carries on to
			// Initialization.Initialize.
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
		}
	}

	/// <summary>
	/// The logger arrives as object and is cast to ILog. The first line logs the OS version, one of
	/// two texts chosen by Is64BitOperatingSystem, and the installed UI culture name; the second
	/// logs the full command line.
	/// </summary>
	private static void LogSystemInfo(object a)
	{
		object obj;
		if (!Environment.Is64BitOperatingSystem)
		{
			obj = GetLocalizedText(37944);
		}
		else
		{
			obj = GetLocalizedText(37958);
		}
		((ILog)a).InfoFormat((string)GetLocalizedText(37898), Environment.OSVersion.ToString(), obj, CultureInfo.InstalledUICulture.Name);
		((ILog)a).InfoFormat((string)GetLocalizedText(37972), (object)Environment.CommandLine);
	}

	private static void OnThreadException(object a, object e)
	{
		if (logger != null)
		{
			Exception ex = ((ThreadExceptionEventArgs)e).Exception;
			logger.ErrorFormat((string)GetLocalizedText(38010) + ex.ToString(), new object[0]);
		}
	}

	private static void OnUnhandledException(object a, object e)
	{
		if (logger != null)
		{
			object exceptionObject = ((UnhandledExceptionEventArgs)e).ExceptionObject;
			logger.ErrorFormat((string)GetLocalizedText(38050) + exceptionObject.ToString(), new object[0]);
		}
	}

	private static void OnUnobservedTaskException(object a, object e)
	{
		if (logger != null)
		{
			AggregateException aggregateException = ((UnobservedTaskExceptionEventArgs)e).Exception;
			// The exception text is appended to the format string, and an empty argument array is
			// passed.
			logger.ErrorFormat((string)GetLocalizedText(38090) + aggregateException.ToString(), new object[0]);
		}
		((UnobservedTaskExceptionEventArgs)e).SetObserved();
	}

	/// <summary>
	/// Here a is the array from Environment.GetCommandLineArgs and e is the logger.
	/// </summary>
	private static void ParseCommandLineArgs(object a, object e)
	{
		object[] args = (object[])a;
		// Starts at 1 because element 0 of Environment.GetCommandLineArgs is the program itself.
		for (int num = 1; num < args.Length; num = checked(num + 1))
		{
			if (((string)args[num]).Contains((string)GetLocalizedText(38442)))
			{
				MarkErrorReported(true);
				((ILog)e).Info(GetLocalizedText(38464));
				// Stops at the first matching argument, so several matches log only once.
				return;
			}
		}
	}

	/// <summary>
	/// Waits by polling the clock while pumping the message queue. For a = 2, the deadline is now
	/// plus two seconds, and the loop runs Application.DoEvents until DateAndTime.Now passes it.
	/// The UI stays responsive, but a CPU core stays busy.
	/// </summary>
	public static void WaitSeconds(double a)
	{
		DateTime dateTime = DateAndTime.DateAdd(DateInterval.Second, a, DateAndTime.Now);
		while (DateTime.Compare(dateTime, DateAndTime.Now) > 0)
		{
			Application.DoEvents();
		}
	}

	internal static nint ToIntPtr(int a)
	{
		return (IntPtr)a;
	}

	internal static object GetLocalizedText(int a)
	{
		return ResourceProvider.StringDecoder.Decode(a);
	}

	internal static bool SendArgsToWindow(nint a, object e)
	{
		return Win32.SendArgs(a, (string)e);
	}

	internal static object LookupLang(object a, object e)
	{
		return LangHelper.GetLang((string)a, (string)e);
	}

	internal static object ReplaceText(object a, object e, object g)
	{
		return ((string)a).Replace((string)e, (string)g);
	}

	internal static DialogResult ShowMessage(object a, object e, MessageBoxButtons g, MessageBoxIcon h)
	{
		return MessageBox.Show((string)a, (string)e, g, h);
	}

	internal static void ExitApplication(int a)
	{
		Environment.Exit(a);
	}

	internal static void SetProjectError(object a)
	{
		ProjectData.SetProjectError((Exception)a);
	}

	internal static void ClearProjectError()
	{
		ProjectData.ClearProjectError();
	}

	internal static object GetOSVersion()
	{
		return Environment.OSVersion;
	}

	internal static object GetOSVersionString(object a)
	{
		return ((OperatingSystem)a).ToString();
	}

	internal static bool Is64BitOS()
	{
		return Environment.Is64BitOperatingSystem;
	}

	internal static object GetInstalledUICulture()
	{
		return CultureInfo.InstalledUICulture;
	}

	internal static object GetCultureName(object a)
	{
		return ((CultureInfo)a).Name;
	}

	internal static void LogInfoFormatted(object a, object e, object g, object h, object i)
	{
		((ILog)a).InfoFormat((string)e, g, h, i);
	}

	internal static object GetCommandLine()
	{
		return Environment.CommandLine;
	}

	internal static void LogInfoWithValue(object a, object e, object g)
	{
		((ILog)a).InfoFormat((string)e, g);
	}

	internal static object GetThreadException(object a)
	{
		return ((ThreadExceptionEventArgs)a).Exception;
	}

	internal static object ExceptionToString(object a)
	{
		return ((Exception)a).ToString();
	}

	internal static object ConcatStrings(object a, object e)
	{
		return string.Concat((string)a, (string)e);
	}

	internal static void LogError(object a, object e, object g)
	{
		((ILog)a).ErrorFormat((string)e, (object[])g);
	}

	internal static object GetUnhandledExceptionObject(object a)
	{
		return ((UnhandledExceptionEventArgs)a).ExceptionObject;
	}

	internal static object GetUnobservedException(object a)
	{
		return ((UnobservedTaskExceptionEventArgs)a).Exception;
	}

	internal static object AggregateExceptionToString(object a)
	{
		return ((AggregateException)a).ToString();
	}

	internal static void SetTaskExceptionObserved(object a)
	{
		((UnobservedTaskExceptionEventArgs)a).SetObserved();
	}

	/// <summary>
	/// Application.UserAppDataPath ends in a version folder. Start takes its parent, so the log
	/// directory is shared by all versions.
	/// </summary>
	internal static object GetUserAppDataPath()
	{
		return Application.UserAppDataPath;
	}

	internal static object GetParentDirectory(object a)
	{
		return Directory.GetParent((string)a);
	}

	internal static object GetFullName(object a)
	{
		return ((FileSystemInfo)a).FullName;
	}

	internal static void SetEnvironmentVariable(object a, object e)
	{
		Environment.SetEnvironmentVariable((string)a, (string)e);
	}

	internal static object GetLogger(object a)
	{
		return LogManager.GetLogger((string)a);
	}

	internal static void SetUnhandledExceptionMode(UnhandledExceptionMode a)
	{
		Application.SetUnhandledExceptionMode(a);
	}

	internal static void AddThreadExceptionHandler(object a)
	{
		Application.ThreadException += (ThreadExceptionEventHandler)a;
	}

	internal static object GetCurrentDomain()
	{
		return AppDomain.CurrentDomain;
	}

	internal static void LogInfo(object a, object e)
	{
		((ILog)a).Info(e);
	}

	internal static void LogStartup(object a)
	{
		LogSystemInfo(a);
	}

	internal static void EnableVisualStyles()
	{
		Application.EnableVisualStyles();
	}

	internal static void SetCompatibleTextRendering(bool a)
	{
		Application.SetCompatibleTextRenderingDefault(a);
	}

	internal static void InitializeDependencies()
	{
		LibraryBootstrap.RuntimeInitializer.Initialize();
	}

	internal static object GetCommandLineArgs()
	{
		return Environment.GetCommandLineArgs();
	}

	internal static void HandleCommandLineArgs(object a, object e)
	{
		ParseCommandLineArgs(a, e);
	}

	/// <summary>
	/// The first argument is passed as default by Start; the license file name and company name go
	/// straight to AppInfo.Init.
	/// </summary>
	internal static void InitAppInfo(ProjectInfoManger.Companys.enumDomainsID a, ProjectInfoManger.Products.AppNameEnum e, object g, object h)
	{
		ProjectInfoManger.AppInfo.Init(a, e, (string)g, (string)h);
	}

	internal static void InitializeProjectCore()
	{
		ApplicationLauncher.StartupHelper.Run();
	}

	internal static void StartSingleInstanceCheck()
	{
		CheckSingleInstance();
	}

	internal static void RunMainForm(object a)
	{
		Application.Run((Form)a);
	}

	internal static DialogResult ShowMessageText(object a)
	{
		return MessageBox.Show((string)a);
	}

	internal static void LogInfoFormatArray(object a, object e, object g)
	{
		((ILog)a).InfoFormat((string)e, (object[])g);
	}

	internal static object GetCurrentProcess()
	{
		return Process.GetCurrentProcess();
	}

	/// <summary>
	/// Kill ends the process immediately, so no shutdown step in Main runs.
	/// </summary>
	internal static void KillProcess(object a)
	{
		((Process)a).Kill();
	}

	/// <summary>
	/// Ordinal and case-sensitive, as string.Contains is.
	/// </summary>
	internal static bool ContainsText(object a, object e)
	{
		return ((string)a).Contains((string)e);
	}

	internal static void MarkErrorReported(bool a)
	{
		IsErrorReported = a;
	}

	internal static DateTime GetNow()
	{
		return DateAndTime.Now;
	}

	/// <summary>
	/// Here a is the DateAdd interval, e the amount and g the starting time.
	/// </summary>
	internal static DateTime AddSeconds(DateInterval a, double e, DateTime g)
	{
		return DateAndTime.DateAdd(a, e, g);
	}

	internal static void ProcessPendingEvents()
	{
		Application.DoEvents();
	}

	internal static int CompareDateTimes(DateTime a, DateTime e)
	{
		return DateTime.Compare(a, e);
	}
}
