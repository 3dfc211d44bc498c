/*
 * Holds the converter's user preferences as static state. The static constructor sets the
 * defaults, and Load then replaces them from the PAAS section of user.config in the user's
 * app-data folder. Save writes the same preferences back. The main window handle is stored in that
 * file too, so a second launch can read it. Load should run before GetMainWindowHandle, because
 * GetMainWindowHandle does not point IniFile at user.config itself.
 */
using System;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;
using System.IO;
using System.Threading;
using System.Security.Principal;

using CommonUtility;
using System.Security.AccessControl;

namespace VideoConverter
{
    [StandardModule()]
    public sealed class AppSettings
    {
        /// <summary>
        /// Taken from Config in the static constructor; user.config sits directly under this
        /// folder.
        /// </summary>
        public static string UserAppDataPath;
        /// <summary>
        /// The common application data folder joined with the company and product names; it is set
        /// in the static constructor and not read in this class.
        /// </summary>
        public static string ProgramDataDir;
        /// <summary>File name of ConverterConfig's settings, beside user.config.</summary>
        public const string AppConfigFilename = "converter.config";
        /// <summary>
        /// Full path of user.config, fixed once in the static constructor and assigned to
        /// IniFile.IniFilePath before Load, Save and SaveMainWindowHandle touch the file.
        /// </summary>
        static readonly string appSettingsFilePath;


        static string _languageCurrent;
        public static string languageCurrent
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _languageCurrent; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { _languageCurrent = value; }
        }

        static bool _confirmOnClose;
        public static bool ConfirmOnClose
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _confirmOnClose; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { _confirmOnClose = value; }
        }

        static bool _runStartup;
        public static bool RunStartup
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _runStartup; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { _runStartup = value; }
        }

        static bool _closeToTray;
        public static bool CloseToTray
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _closeToTray; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { _closeToTray = value; }
        }

        public static string DownloadsDir;
        /// <summary>
        /// Loaded and saved under the key ShowNotification; it has no public accessor here.
        /// </summary>
        static bool _cbShowNotification;
        /// <summary>
        /// Holds a FinishTask value as an int, so 0 means None; Save does not write it, so it does
        /// not persist across runs.
        /// </summary>
        public static int ConvertFinishTask = 0;
        public enum FinishTask
        {
            None,
            Shutdown,
            Lock,
            Sleep,
            Quit
        }

        /// <summary>
        /// Runs once before any member is first used, and its values hold until Load is called;
        /// _languageCurrent has no initializer, so it is null here and becomes ar_EG.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        static AppSettings()
        {
            if (string.IsNullOrEmpty(_languageCurrent))
            {
                _languageCurrent = "ar_EG";
            }
            ConvertFinishTask = 0;
            _cbShowNotification = false;
            RunStartup = false;
            ConfirmOnClose = true;
            CloseToTray = false;
            UserAppDataPath = Config.UserAppDataPath;
            ProgramDataDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), ProjectInfoManger.AppInfo.CompanyName, ProjectInfoManger.AppInfo.ProductName);
            appSettingsFilePath = Path.Combine(UserAppDataPath, "user.config");
            AppCore.AppSetInfo.isArabic = false;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int GetMainWindowHandle()
        {
            // Reads from whatever IniFile.IniFilePath is current, so the saved handle comes back
            // only once Load or Save has set the path; 0 is passed as the default.
            return IniFile.Get("PAAS", "OverlayWindowHandle", 0);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void SaveMainWindowHandle(int mainWindowHandle)
        {
            // Into the settings file, which the second copy's check reads just after Load.
            IniFile.IniFilePath = appSettingsFilePath;
            IniFile.Write("PAAS", "OverlayWindowHandle", mainWindowHandle);
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Load()
        {
            IniFile.IniFilePath = appSettingsFilePath;
            if (!string.IsNullOrEmpty(IniFile.IniFilePath))
            {
                languageCurrent = IniFile.Get("PAAS", "languageCurrent", "ar_EG");
                _confirmOnClose = IniFile.Get("PAAS", "ConfirmOnClose", true);
                _runStartup = IniFile.Get("PAAS", "RunStartup", false);
                // The default passed here is true, while the static constructor starts CloseToTray
                // as false, so a file without this key turns tray closing on after Load.
                _closeToTray = IniFile.Get("PAAS", "CloseToTray", true);
                _cbShowNotification = IniFile.Get("PAAS", "ShowNotification", false);
                var documents = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
                var _DownloadsDir = Path.Combine(documents, ProjectInfoManger.AppInfo.CompanyName, ProjectInfoManger.AppInfo.ProductName);
                // The fallback is <Documents>\<CompanyName>\<ProductName>\Downloads; a path saved
                // in the file takes its place.
                DownloadsDir = IniFile.Get("PAAS", "DownloadsDir", Path.Combine(_DownloadsDir, "Downloads"));
                try
                {
                    if (!Directory.Exists(DownloadsDir))
                    {
                        Directory.CreateDirectory(DownloadsDir);
                    }
                }
                catch (Exception exd)
                {
                    // A failed create is ignored, and DownloadsDir keeps its path even if the
                    // folder does not exist.
                    ProjectData.SetProjectError(exd);
                    ProjectData.ClearProjectError();
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Save()
        {
            IniFile.IniFilePath = appSettingsFilePath;
            // Writes six keys; ConvertFinishTask is left out, and the window handle has its own
            // writer.
            IniFile.Write("PAAS", "languageCurrent", languageCurrent);
            IniFile.Write("PAAS", "ShowNotification", _cbShowNotification);
            IniFile.Write("PAAS", "CloseToTray", _closeToTray);
            IniFile.Write("PAAS", "ConfirmOnClose", _confirmOnClose);
            IniFile.Write("PAAS", "RunStartup", _runStartup);
            IniFile.Write("PAAS", "DownloadsDir", DownloadsDir);
        }

    }
}
