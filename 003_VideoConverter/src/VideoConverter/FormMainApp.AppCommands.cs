/*
 * Gives the main window its license check, window restore, screen centering, support link and exit
 * flag. CheckLicense reads the stored key through RegisterMgr and activates the software only when
 * IsRegKeyOk accepts it. When no valid key exists, the trial reminder is shown only if asked for,
 * and it is framed by a disabling mask. OnLoad centers the form once the base load has run.
 * DirectExit sets DirectExiting before calling DoClose.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using AppCore;
using CommonUtility;
using CommonUtility.LicenseMgr;
using CommonUtility.LicenseMgr.ActivateKeys;
using log4net;

namespace VideoConverter
{
    public partial class FormMainApp : FormSkinFrameMain
    {
        /// <summary>
        /// One logger is shared by all instances of the form, and ShowFeedback writes its failures
        /// to it.
        /// </summary>
        static readonly ILog log = LogManager.GetLogger(typeof(FormMainApp));
        /// <summary>
        /// Backing field for DirectExiting. It stays false until DirectExit sets it.
        /// </summary>
        bool __DirectExiting;

        public FormMainApp()
        {
            InitializeComponent();
        }

        protected bool DirectExiting
        {
            get { return __DirectExiting; }
            set { __DirectExiting = value; }
        }

        /// <summary>
        /// Returns true only for a non-empty code that RegisterMgr.CheckRegKey marks Valid. A null
        /// or empty code returns false without calling the check.
        /// </summary>
        private bool IsRegKeyOk(string strCode)
        {
            if (string.IsNullOrEmpty(strCode))
                return false;

            KeyState reginfo = RegisterMgr.CheckRegKey(strCode);
            if (!reginfo.Valid || string.IsNullOrEmpty(strCode))
            {
                return false;
            }

            return true;
        }

        protected void CheckLicense(bool ShowTrialWarn = false)
        {
            string strkey = RegisterMgr.GetKeyCode();
            // With no key or an invalid key, nothing happens unless ShowTrialWarn is true.
            if (!string.IsNullOrEmpty(strkey) && IsRegKeyOk(strkey))
            {
                RegisterMgr.ActiveSoftware(strkey);
            }
            else if (ShowTrialWarn)
            {
                // The mask goes up before the modal reminder and comes down after TrialWarn
                // returns.
                ShowDisableMask(true, null);
                FormTrialReminder.TrialWarn(this);
                ShowDisableMask(false, null);
            }
        }

        protected void ActivateMe()
        {
            // Show comes first so a hidden form becomes visible. Restoring from Minimized before
            // Activate brings it back at normal size.
            Show();
            if (WindowState == FormWindowState.Minimized)
            {
                WindowState = FormWindowState.Normal;
            }

            Activate();
        }

        protected void AppExit()
        {
        }

        protected void AppHideToTray()
        {
        }

        protected void DirectExit()
        {
            // The flag is set before DoClose so it already reads true while the close runs.
            DirectExiting = true;
            this.DoClose();
        }

        protected void CenterScreen()
        {
            Rectangle pBounds;
            // Skipped at design time so the designer surface is not moved.
            if ((DesignMode == false))
            {
                pBounds = System.Windows.Forms.Screen.PrimaryScreen.Bounds;
                // Example: a primary screen at Left 0 and 1920 wide, with Width 643, gives 0 + 960
                // - 321.5 = 638.5. Math.Round rounds half to even, so Left becomes 638.
                this.Left = Convert.ToInt32(Math.Round(pBounds.Left + (pBounds.Width / 2.0) - (Width / 2.0)));
                this.Top = Convert.ToInt32(Math.Round(pBounds.Top + (pBounds.Height / 2.0) - (Height / 2.0)));
            }
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Runs after base.OnLoad so Load handlers finish first and centering uses the final
            // size.
            this.CenterScreen();
        }

        protected void ShowFeedback()
        {
            try
            {
                FileManager.OpenWebUrl(CommonUtility.ProjectInfoManger.Urls.Support);
            }
            catch (Exception ex)
            {
                // The VB project-error calls bracket the handler. The exception is only logged, so
                // a failure to open the support URL never reaches the caller.
                ProjectData.SetProjectError(ex);
                Exception ex1 = ex;
                log.ErrorFormat("ShowFeedback error:{0}", ex1.Message);
                ProjectData.ClearProjectError();
            }
        }

        protected void RegisterHotkey(ref bool needSetHotkey, bool userSetting)
        {
        }
    }
}
