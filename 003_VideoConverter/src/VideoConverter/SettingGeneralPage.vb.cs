/*
 * Settings page that binds two checkboxes, confirm-on-close and run-at-startup, to AppSettings.
 * UpdateLanguage swaps in localized labels and then resizes each checkbox to fit its new text.
 * LoadConfigs copies the stored flags into the checkboxes, and SaveConfigs writes them back and
 * applies the startup choice to the system.
 */
using System.CodeDom.Compiler;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;
using CommonUtility;
using Microsoft.VisualBasic;
using System.Linq;
using System.Windows.Forms;

namespace VideoConverter
{
    partial class SettingGeneralPage
    {
        public SettingGeneralPage()
        {
            InitializeComponent();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void UpdateLanguage()
        {
            this.chkConfirmClose.TextStr = (string)(CommonUtility.LangHelper.GetLang("details-close-confirm-label", "Confirm when closing the application"));
            this.chkRunStartup.TextStr = (string)(CommonUtility.LangHelper.GetLang("details-run-startup-label", "Run this app at Windows startup"));
            // Widths are recomputed from the label text, so this must run after both TextStr
            // assignments.
            GroupBoxes();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void GroupBoxes()
        {
            // Add any new checkbox here so its width follows its label.
            ucCheckBox[] GroupBoxes = new ucCheckBox[] {
		       chkConfirmClose, chkRunStartup}.ToArray();

            for (int i = 0, loopTo = GroupBoxes.Length - 1; i <= loopTo; i++)
                GroupBoxes[i].UpdateWidth();
        }
        #region (*) Load && Save

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void LoadConfigs()
        {
            this.chkConfirmClose.Checked = AppSettings.ConfirmOnClose;
            this.chkRunStartup.Checked = AppSettings.RunStartup;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool SaveConfigs()
        {
            AppSettings.ConfirmOnClose = this.chkConfirmClose.Checked;
            AppSettings.RunStartup = this.chkRunStartup.Checked;
            // Applies the saved flag at once, using the product name to identify the startup
            // entry.
            CommonUtility.AutoRunProcessor.SetAutoRun(AppSettings.RunStartup, CommonUtility.ProjectInfoManger.AppInfo.ProductName);
            // Returns true in every case.
            return true;
        }
        #endregion
    }
}
