using System.CodeDom.Compiler;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Drawing;
using System.Resources;
using Microsoft.Win32;
using System.Windows.Forms;
using CommonUtility;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.ComponentModel;

namespace VideoConverter
{
    [DesignerGenerated()]
    public partial class SettingGeneralPage : VideoConverter.SettingsTabPage
    {

        //UserControl overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components is object)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(SettingGeneralPage));
            chkRunStartup = new ucCheckBox();
            chkConfirmClose = new ucCheckBox();
            SuspendLayout();
            // 
            // chkConfirmClose
            // 
            chkConfirmClose.AutoSize = true;
            chkConfirmClose.BackColor = Color.Transparent;
            chkConfirmClose.Checked = false;
            chkConfirmClose.Cursor = Cursors.Hand;
            chkConfirmClose.Font = new Font("Calibri", 9.0f);
            chkConfirmClose.ForeColor = Color.White;
            chkConfirmClose.ImageDown = (Image)resources.GetObject("chkConfirmClose.ImageDown");
            chkConfirmClose.ImageHover = (Image)resources.GetObject("chkConfirmClose.ImageHover");
            chkConfirmClose.ImageNormal = (Image)resources.GetObject("chkConfirmClose.ImageNormal");
            chkConfirmClose.Location = new Point(23, 38);
            chkConfirmClose.Name = "chkConfirmClose";
            chkConfirmClose.Size = new Size(228, 16);
            chkConfirmClose.TabIndex = 10;
            chkConfirmClose.TextStr = "Confirm when closing the application";
            chkConfirmClose.TooltipText = "";
            chkConfirmClose.UseVisualStyleBackColor = false;
            // 
            // chkRunStartup
            // 
            chkRunStartup.AutoSize = true;
            chkRunStartup.BackColor = Color.Transparent;
            chkRunStartup.Checked = false;
            chkRunStartup.Cursor = Cursors.Hand;
            chkRunStartup.Font = new Font("Calibri", 9.0f);
            chkRunStartup.ForeColor = Color.White;
            chkRunStartup.ImageDown = (Image)resources.GetObject("chkRunStartup.ImageDown");
            chkRunStartup.ImageHover = (Image)resources.GetObject("chkRunStartup.ImageHover");
            chkRunStartup.ImageNormal = (Image)resources.GetObject("chkRunStartup.ImageNormal");
            chkRunStartup.Location = new Point(23, 67);
            chkRunStartup.Name = "chkRunStartup";
            chkRunStartup.Size = new Size(119, 16);
            chkRunStartup.TabIndex = 11;
            chkRunStartup.TextStr = "Run this app at Windows startup";
            chkRunStartup.TooltipText = "";
            chkRunStartup.UseVisualStyleBackColor = false;
            // 
            // SettingGeneralPage
            // 
            AutoScaleDimensions = new SizeF(96.0f, 96.0f);
            base.Controls.Add(chkRunStartup);
            base.Controls.Add(chkConfirmClose);
            base.Name = "SettingGeneralPage";
            NeedSaveConfig = true;
            base.Size = new Size(431, 355);
            ResumeLayout(false);
            PerformLayout();
        }

        internal virtual ucCheckBox chkRunStartup
        {
            get
            {
                return _chkRunStartup;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _chkRunStartup = value;
            }
        }

        [AccessedThroughProperty("chkRunStartup")]
        private ucCheckBox _chkRunStartup;
        internal virtual ucCheckBox chkConfirmClose
        {
            get
            {
                return _chkConfirmClose;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _chkConfirmClose = value;
            }
        }

        [AccessedThroughProperty("chkConfirmClose")]
        private ucCheckBox _chkConfirmClose;
    }
}
