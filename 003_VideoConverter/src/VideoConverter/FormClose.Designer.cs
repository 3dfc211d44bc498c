using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CommonUtility;

namespace VideoConverter
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class FormClose : FormSkinFramePop
    {
        private IContainer _components;
        private Panel _pnlButtons;
        private ucCheckBox _chkMsg;
        private RoundButton _btnOK;
        private RoundButton _btnCancel;
        private PictureBox _picIcon;
        private ucRadioButton _radCloseToTray;
        private ucRadioButton _radExitApp;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public FormClose()
        {
            InitializeComponent();
            ApplySkin();
            ApplyLanguage();
        }

        // Form 重写释放以清理组件列表。
        [DebuggerNonUserCode()]
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && _components != null)
                {
                    _components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }


        // 注意: 以下过程是 Windows 窗体设计器所必需的
        // 可以使用 Windows 窗体设计器修改它。  
        // 不要使用代码编辑器修改它。
        [DebuggerStepThrough()]
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(FormClose));
            this.pnlButtons = new System.Windows.Forms.Panel();
            this.chkMsg = new ucCheckBox();
            this.btnOK = new RoundButton();
            this.btnCancel = new RoundButton();
            this.picIcon = new System.Windows.Forms.PictureBox();
            this.radCloseToTray = new ucRadioButton();
            this.radExitApp = new ucRadioButton();
            this.pnlButtons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.picIcon).BeginInit();
            this.SuspendLayout();
            //
            //pnlButtons
            //
            this.pnlButtons.Controls.Add(this.chkMsg);
            this.pnlButtons.Controls.Add(this.btnOK);
            this.pnlButtons.Controls.Add(this.btnCancel);
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.Location = new Point(1, 209);
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Size = new Size(568, 50);
            this.pnlButtons.TabIndex = 2;
            //
            //chkMsg
            //
            this.chkMsg.AutoSize = true;
            this.chkMsg.BackColor = Color.Transparent;
            this.chkMsg.Checked = false;
            this.chkMsg.Cursor = Cursors.Hand;
            this.chkMsg.Font = new Font("Segoe UI", 9f);
            this.chkMsg.ImageDown = (Image)resources.GetObject("chkMsg.ImageDown");
            this.chkMsg.ImageHover = (Image)resources.GetObject("chkMsg.ImageHover");
            this.chkMsg.ImageNormal = (Image)resources.GetObject("chkMsg.ImageNormal");
            this.chkMsg.Location = new Point(14, 20);
            this.chkMsg.Name = "chkMsg";
            this.chkMsg.Size = new Size(174, 20);
            this.chkMsg.TabIndex = 2;
            this.chkMsg.TextStr = "不再提示";
            this.chkMsg.TooltipText = "";
            this.chkMsg.UseVisualStyleBackColor = false;
            //
            //picIcon
            //
            this.picIcon.Location = new Point(265, 27);
            this.picIcon.Name = "picIcon";
            this.picIcon.Size = new Size(33, 33);
            this.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picIcon.TabIndex = 3;
            this.picIcon.TabStop = false;
            //
            //radCloseToTray
            //
            this.radCloseToTray.Cursor = Cursors.Hand;
            this.radCloseToTray.Font = new Font("Segoe UI", 9f);
            this.radCloseToTray.ImageDown = (Image)resources.GetObject("radCloseToTray.ImageDown");
            this.radCloseToTray.ImageHover = (Image)resources.GetObject("radCloseToTray.ImageHover");
            this.radCloseToTray.ImageNormal = (Image)resources.GetObject("radCloseToTray.ImageNormal");
            this.radCloseToTray.Location = new Point(190, 89);
            this.radCloseToTray.Name = "radCloseToTray";
            this.radCloseToTray.Size = new Size(133, 28);
            this.radCloseToTray.TabIndex = 4;
            this.radCloseToTray.TabStop = true;
            this.radCloseToTray.Text = "收到系统托盘";
            this.radCloseToTray.UseVisualStyleBackColor = true;
            //
            //radExitApp
            //
            this.radExitApp.Cursor = Cursors.Hand;
            this.radExitApp.Font = new Font("Segoe UI", 9f);
            this.radExitApp.ImageDown = (Image)resources.GetObject("radExitApp.ImageDown");
            this.radExitApp.ImageHover = (Image)resources.GetObject("radExitApp.ImageHover");
            this.radExitApp.ImageNormal = (Image)resources.GetObject("radExitApp.ImageNormal");
            this.radExitApp.Location = new Point(190, 145);
            this.radExitApp.Name = "radExitApp";
            this.radExitApp.Size = new Size(82, 28);
            this.radExitApp.TabIndex = 5;
            this.radExitApp.TabStop = true;
            this.radExitApp.Text = "退出APP";
            this.radExitApp.UseVisualStyleBackColor = true;
            //
            //btnOK
            //
            this.btnOK.AutoWidth = false;
            this.btnOK.BackColor = Color.Transparent;
            this.btnOK.ColorStyle = RoundButton.ButtonColorStyle.SolidGreen;
            this.btnOK.Cursor = Cursors.Hand;
            this.btnOK.Font = new Font("Segoe UI", 9f);
            this.btnOK.FontCustom = false;
            this.btnOK.HPadding = 30;
            this.btnOK.ImageDown = null;
            this.btnOK.ImageHover = null;
            this.btnOK.ImageNormal = null;
            this.btnOK.ImageSize = new Size(0, 0);
            this.btnOK.Location = new Point(310, 12);
            this.btnOK.MaximumSize = new Size(95, 30);
            this.btnOK.MinimumSize = new Size(95, 30);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new Size(95, 30);
            this.btnOK.TabIndex = 1;
            this.btnOK.TextStr = "确定";
            //
            //btnCancel
            //
            this.btnCancel.AutoWidth = false;
            this.btnCancel.BackColor = Color.Transparent;
            this.btnCancel.ColorStyle = RoundButton.ButtonColorStyle.HollowedCancel;
            this.btnCancel.Cursor = Cursors.Hand;
            this.btnCancel.Font = new Font("Segoe UI", 9f);
            this.btnCancel.FontCustom = false;
            this.btnCancel.HPadding = 30;
            this.btnCancel.ImageDown = null;
            this.btnCancel.ImageHover = null;
            this.btnCancel.ImageNormal = null;
            this.btnCancel.ImageSize = new Size(0, 0);
            this.btnCancel.Location = new Point(430, 12);
            this.btnCancel.MaximumSize = new Size(95, 30);
            this.btnCancel.MinimumSize = new Size(95, 30);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(95, 30);
            this.btnCancel.TabIndex = 0;
            this.btnCancel.TextStr = "取消";
            //
            //FormClose
            //
            this.AutoScaleDimensions = new SizeF(96f, 96f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new Size(570, 260);
            this.Controls.Add(this.radExitApp);
            this.Controls.Add(this.radCloseToTray);
            this.Controls.Add(this.picIcon);
            this.Controls.Add(this.pnlButtons);
            this.Name = "FormClose";
            this.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Confirm";
            this.pnlButtons.ResumeLayout(false);
            this.pnlButtons.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)this.picIcon).EndInit();
            this.ResumeLayout(false);
        }

        internal virtual Panel pnlButtons
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _pnlButtons;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _pnlButtons = value;
            }
        }

        internal virtual ucCheckBox chkMsg
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _chkMsg;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(chkMsg_CheckedChanged);
                ucCheckBox val = _chkMsg;
                if (val is object)
                {
                    val.CheckedChanged -= handler;
                }

                _chkMsg = value;
                val = _chkMsg;
                if (val is object)
                {
                    val.CheckedChanged += handler;
                }
            }
        }

        internal virtual RoundButton btnOK
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _btnOK;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(btnOK_Click);
                RoundButton val = _btnOK;
                if (val is object)
                {
                    val.Click -= handler;
                }

                _btnOK = value;
                val = _btnOK;
                if (val is object)
                {
                    val.Click += handler;
                }
            }
        }

        internal virtual RoundButton btnCancel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _btnCancel;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(btnCancel_Click);
                RoundButton val = _btnCancel;
                if (val is object)
                {
                    val.Click -= handler;
                }

                _btnCancel = value;
                val = _btnCancel;
                if (val is object)
                {
                    val.Click += handler;
                }
            }
        }

        internal virtual PictureBox picIcon
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _picIcon;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _picIcon = value;
            }
        }

        internal virtual ucRadioButton radCloseToTray
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _radCloseToTray;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(radCloseToTray_CheckedChanged);
                ucRadioButton val = _radCloseToTray;
                if (val is object)
                {
                    val.CheckedChanged -= handler;
                }

                _radCloseToTray = value;
                val = _radCloseToTray;
                if (val is object)
                {
                    val.CheckedChanged += handler;
                }
            }
        }

        internal virtual ucRadioButton radExitApp
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _radExitApp;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(radExitApp_CheckedChanged);
                ucRadioButton val = _radExitApp;
                if (val is object)
                {
                    val.CheckedChanged -= handler;
                }

                _radExitApp = value;
                val = _radExitApp;
                if (val is object)
                {
                    val.CheckedChanged += handler;
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnCancel_Click(object a, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnOK_Click(object a, EventArgs e)
        {
            DialogResult = DialogResult.OK;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void chkMsg_CheckedChanged(object a, EventArgs e)
        {
            AppSettings.ConfirmOnClose = !chkMsg.Checked;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ApplySkin()
        {
            radExitApp.Font = Fonts.Font14;
            radCloseToTray.Font = Fonts.Font14;
            picIcon.Image = My.Resources.Resources.Logo;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ApplyLanguage()
        {
            Text = ProjectInfoManger.AppInfo.ProductName;
            btnOK.TextStr = LangHelper.GetLang("TipOK", "确定");
            btnCancel.TextStr = LangHelper.GetLang("TipCancel", "取消");
            radCloseToTray.Text = LangHelper.GetLang("TipCloseToTray", "收到系统托盘");
            radExitApp.Text = LangHelper.GetLang("TipExitApp", "退出APP");
            chkMsg.TextStr = LangHelper.GetLang("DtTip", "不再提示");
            Relocate();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void radCloseToTray_CheckedChanged(object a, EventArgs e)
        {
            if (radCloseToTray.Checked)
            {
                AppSettings.CloseToTray = true;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void radExitApp_CheckedChanged(object a, EventArgs e)
        {
            if (radExitApp.Checked)
            {
                AppSettings.CloseToTray = false;
            }
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            radCloseToTray.Checked = AppSettings.CloseToTray;
            radExitApp.Checked = !AppSettings.CloseToTray;
        }

        /// <summary>
        /// 重新定位
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Relocate()
        {
            SuspendLayout();
            int leftWidth;
            if (radCloseToTray.Width > radExitApp.Width)
                leftWidth = radCloseToTray.Width;
            else
                leftWidth = radExitApp.Width;

            Rectangle rect = ClientRectangle;
            int left = Convert.ToInt32(Math.Round((rect.Width - leftWidth) / 2d - 4d));
            radExitApp.Left = left;
            radCloseToTray.Left = left;
            chkMsg.Top = Convert.ToInt32(Math.Round((pnlButtons.Height - chkMsg.Height) / 2d));
            chkMsg.UpdateWidth();
            ResumeLayout();
        }
    }
}
