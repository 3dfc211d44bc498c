/*
 * Shows a modal registration dialog that reads a registration code, checks it with the license
 * manager and records the result in the application info. The constructor builds the controls and
 * then applies skin colors and fonts. OnLoad replaces the title and button captions with
 * language-table text. OnShown sets the first focus and starts tracking whether the code box is
 * visible. Each control that raises events is stored through a property whose setter moves its
 * handler from the old control to the new one. Clicking the register button checks the trimmed
 * code. For a key whose Activiate value is 1, it registers the product locally and closes the
 * dialog with OK.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VideoConverter.Controls;
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
    [DesignerGenerated]
    public class FormRegister : FormSkinFramePop
    {
        /// <summary>
        /// Holds components that are not controls. Nothing here assigns it, so Dispose skips it
        /// while it stays null.
        /// </summary>
        IContainer components;
        [AccessedThroughProperty("lbEmail")]
        Label _lbEmail;
        [AccessedThroughProperty("txtEmail")]
        TextBoxEx _txtEmail;
        [AccessedThroughProperty("lbNote")]
        Label _lbNote;
        [AccessedThroughProperty("btnRegister")]
        RoundButton _btnRegister;
        [AccessedThroughProperty("imgLogo")]
        PictureBox _imgLogo;
        [AccessedThroughProperty("pnlButtons")]
        PanelEx _pnlButtons;
        [AccessedThroughProperty("btnCancel")]
        RoundButton _btnCancel;
        [AccessedThroughProperty("btnPause")]
        ImageButtonEx _btnPause;
        [AccessedThroughProperty("LinkLbBuy")]
        LinkLabel _LinkLbBuy;
        [AccessedThroughProperty("txtCode")]
        RoundTextBox _txtCode;

        /// <summary>
        /// InitializeSkin must run after InitializeComponent, because it uses the controls created
        /// there and overrides the form's LightGray background and designer font.
        /// </summary>
        public FormRegister()
        {
            InitializeComponent();
            InitializeSkin();
        }

        /// <summary>
        /// Disposes the component container first, and calls the base Dispose in finally so the
        /// form's own resources are released even if that step throws.
        /// </summary>
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && (this.components != null))
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Creates every control and suspends layout while positions, sizes and texts are set. It
        /// adds the cancel button and the buy link to the bottom-docked panel and the other
        /// controls to the form, then resumes layout once. Some colors, fonts and captions set here
        /// are replaced later by InitializeSkin and ApplyLanguage, so lasting changes to them
        /// belong in those methods.
        /// </summary>
        [DebuggerStepThrough]
        void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormRegister));
            this.lbEmail = new Label();
            this.txtEmail = new TextBoxEx();
            this.lbNote = new Label();
            this.btnRegister = new RoundButton();
            this.pnlButtons = new PanelEx();
            this.LinkLbBuy = new LinkLabel();
            this.btnCancel = new RoundButton();
            this.btnPause = new ImageButtonEx();
            this.imgLogo = new PictureBox();
            this.txtCode = new RoundTextBox();
            this.pnlButtons.SuspendLayout();
            ((ISupportInitialize) this.imgLogo).BeginInit();
            this.SuspendLayout();
            this.lbEmail.AutoSize = true;
            this.lbEmail.BackColor = Color.Transparent;
            this.lbEmail.ForeColor = Color.Black;
            this.lbEmail.Location = new Point(0x25b, 0xad);
            this.lbEmail.Name = "lbEmail";
            this.lbEmail.Size = new Size(0x27, 15);
            this.lbEmail.TabIndex = 0;
            this.lbEmail.Text = "邮箱:";
            this.txtEmail.BackgroundImageLayout = ImageLayout.Center;
            this.txtEmail.CursorDefault = null;
            this.txtEmail.ExStyleTransparent = false;
            this.txtEmail.Font = new Font("微软雅黑", 9f);
            this.txtEmail.Location = new Point(0x267, 0xa6);
            this.txtEmail.Name = "txtEmail";
            this.txtEmail.Size = new Size(0xba, 0x17);
            this.txtEmail.TabIndex = 3;
            this.lbNote.AutoSize = true;
            this.lbNote.BackColor = Color.Transparent;
            this.lbNote.ForeColor = Color.Black;
            this.lbNote.Location = new Point(0x52, 0x3b);
            this.lbNote.Name = "lbNote";
            this.lbNote.Size = new Size(0xb0, 15);
            this.lbNote.TabIndex = 4;
            this.lbNote.Text = "输入完整注册码并点击【注册】";
            this.btnRegister.AutoWidth = false;
            this.btnRegister.BackColor = Color.Transparent;
            this.btnRegister.ColorStyle = RoundButton.ButtonColorStyle.SolidBlue;
            this.btnRegister.Cursor = Cursors.Hand;
            this.btnRegister.Font = new Font("微软雅黑", 9f);
            this.btnRegister.FontCustom = false;
            this.btnRegister.HPadding = 30;
            this.btnRegister.ImageDown = null;
            this.btnRegister.ImageHover = null;
            this.btnRegister.ImageNormal = null;
            this.btnRegister.ImageSize = new Size(0, 0);
            this.btnRegister.Location = new Point(0x13f, 0x75);
            this.btnRegister.Name = "btnRegister";
            this.btnRegister.Size = new Size(110, 30);
            this.btnRegister.TabIndex = 8;
            this.btnRegister.TextStr = "注册";
            this.pnlButtons.Controls.Add(this.LinkLbBuy);
            this.pnlButtons.Controls.Add(this.btnCancel);
            this.pnlButtons.Dock = DockStyle.Bottom;
            this.pnlButtons.Location = new Point(1, 0xaf);
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Size = new Size(0x1eb, 0x32);
            this.pnlButtons.TabIndex = 10;
            this.LinkLbBuy.AutoSize = true;
            this.LinkLbBuy.BackColor = Color.Transparent;
            this.LinkLbBuy.Location = new Point(8, 20);
            this.LinkLbBuy.Name = "LinkLbBuy";
            this.LinkLbBuy.Size = new Size(0x67, 15);
            this.LinkLbBuy.TabIndex = 7;
            this.LinkLbBuy.TabStop = true;
            this.LinkLbBuy.Text = "没有注册码? 立即购买";
            this.btnCancel.AutoWidth = false;
            this.btnCancel.BackColor = Color.Transparent;
            this.btnCancel.ColorStyle = RoundButton.ButtonColorStyle.SBlack;
            this.btnCancel.Cursor = Cursors.Hand;
            this.btnCancel.Font = new Font("微软雅黑", 9f);
            this.btnCancel.FontCustom = false;
            this.btnCancel.HPadding = 30;
            this.btnCancel.ImageDown = null;
            this.btnCancel.ImageHover = null;
            this.btnCancel.ImageNormal = null;
            this.btnCancel.ImageSize = new Size(0, 0);
            this.btnCancel.Location = new Point(0x17b, 12);
            this.btnCancel.MaximumSize = new Size(0x5f, 30);
            this.btnCancel.MinimumSize = new Size(0x5f, 30);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(0x5f, 30);
            this.btnCancel.TabIndex = 0;
            this.btnCancel.TextStr = "取消";
            this.btnPause.Cursor = Cursors.Hand;
            this.btnPause.ImageDown = null;
            this.btnPause.ImageHover = null;
            this.btnPause.ImageNormal = null;
            this.btnPause.Location = new Point(430, 0x4e);
            this.btnPause.Name = "btnPause";
            this.btnPause.Size = new Size(0x18, 0x18);
            this.btnPause.TabIndex = 11;
            this.imgLogo.Image = (Image) resources.GetObject("imgLogo.Image");
            this.imgLogo.Location = new Point(12, 0x3d);
            this.imgLogo.Name = "imgLogo";
            this.imgLogo.Size = new Size(0x40, 0x40);
            this.imgLogo.SizeMode = PictureBoxSizeMode.AutoSize;
            this.imgLogo.TabIndex = 9;
            this.imgLogo.TabStop = false;
            this.txtCode.BackColor = Color.Transparent;
            this.txtCode.Font = new Font("微软雅黑", 9f);
            this.txtCode.Location = new Point(0x52, 0x4e);
            this.txtCode.Name = "txtCode";
            this.txtCode.ReadOnly = false;
            this.txtCode.Size = new Size(0x15b, 0x1a);
            this.txtCode.TabIndex = 12;
            this.AutoScaleDimensions = new SizeF(96f, 96f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.BackColor = Color.LightGray;
            this.ClientSize = new Size(0x1ed, 0xe2);
            this.Controls.Add(this.txtCode);
            this.Controls.Add(this.btnPause);
            this.Controls.Add(this.pnlButtons);
            this.Controls.Add(this.imgLogo);
            this.Controls.Add(this.btnRegister);
            this.Controls.Add(this.lbNote);
            this.Controls.Add(this.txtEmail);
            this.Controls.Add(this.lbEmail);
            this.ForeColor = Color.White;
            this.HeaderHeight = 32;
            this.Name = "FormRegister";
            this.Padding = new Padding(1, 0x20, 1, 1);
            this.ShowHeader = true;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "注册";
            this.pnlButtons.ResumeLayout(false);
            this.pnlButtons.PerformLayout();
            ((ISupportInitialize) this.imgLogo).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal virtual Label lbEmail
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._lbEmail;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._lbEmail = value;
            }
        }

        internal virtual TextBoxEx txtEmail
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._txtEmail;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._txtEmail = value;
            }
        }

        internal virtual Label lbNote
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._lbNote;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._lbNote = value;
            }
        }

        internal virtual RoundButton btnRegister
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._btnRegister;
            }
            // Removes btnRegister_Click from the button being replaced, stores the new one and
            // hooks the handler there, so the handler moves rather than staying on both. A
            // delegate built from the same instance method compares equal, which is why a freshly
            // built delegate can remove the earlier one. The btnCancel, btnPause and LinkLbBuy
            // setters work the same way with their own handlers.
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(this.btnRegister_Click);
                if (this._btnRegister != null)
                {
                    this._btnRegister.Click -= handler;
                }
                this._btnRegister = value;
                if (this._btnRegister != null)
                {
                    this._btnRegister.Click += handler;
                }
            }
        }

        internal virtual PictureBox imgLogo
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._imgLogo;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._imgLogo = value;
            }
        }

        internal virtual PanelEx pnlButtons
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._pnlButtons;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._pnlButtons = value;
            }
        }

        internal virtual RoundButton btnCancel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._btnCancel;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(this.btnCancel_Click);
                if (this._btnCancel != null)
                {
                    this._btnCancel.Click -= handler;
                }
                this._btnCancel = value;
                if (this._btnCancel != null)
                {
                    this._btnCancel.Click += handler;
                }
            }
        }

        internal virtual ImageButtonEx btnPause
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._btnPause;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(this.btnPause_Click);
                if (this._btnPause != null)
                {
                    this._btnPause.Click -= handler;
                }
                this._btnPause = value;
                if (this._btnPause != null)
                {
                    this._btnPause.Click += handler;
                }
            }
        }

        internal virtual LinkLabel LinkLbBuy
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._LinkLbBuy;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                // LinkLabel raises LinkClicked rather than Click, so this setter wires the handler
                // with the matching LinkClicked delegate type.
                LinkLabelLinkClickedEventHandler handler = new LinkLabelLinkClickedEventHandler(this.LinkLbBuy_LinkClicked);
                if (this._LinkLbBuy != null)
                {
                    this._LinkLbBuy.LinkClicked -= handler;
                }
                this._LinkLbBuy = value;
                if (this._LinkLbBuy != null)
                {
                    this._LinkLbBuy.LinkClicked += handler;
                }
            }
        }

        internal virtual RoundTextBox txtCode
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._txtCode;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._txtCode = value;
            }
        }

        /// <summary>
        /// Replaces the designer font and colors with skin values, limits the inner code text box
        /// to 0x20 (32) typed characters, and gives the paste button its normal, hover and pressed
        /// images.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void InitializeSkin()
        {
            this.Font = Fonts.Font14;
            this.BackColor = SkinColors.BackColor;
            this.lbNote.ForeColor = SkinColors.MainColor;
            this.LinkLbBuy.ForeColor = SkinColors.MainColor;
            this.LinkLbBuy.LinkColor = SkinColors.MainColor;
            this.txtCode.TextBox.MaxLength = 0x20;
            this.btnPause.SetImages(Resource.PullUpClose, Resource.PullUpClose_Over, Resource.PullUpClose_Down);
        }

        /// <summary>
        /// Replaces the window title and both button captions with language-table entries, so the
        /// register button finally shows the Form_OK entry instead of its designer caption.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void ApplyLanguage()
        {
            this.Text = LangHelper.GetLang("Form_Register", "注册");
            this.btnRegister.TextStr = LangHelper.GetLang("Form_OK", "确定");
            this.btnCancel.TextStr = LangHelper.GetLang("Form_Cancel", "取消");
        }

        /// <summary>
        /// Runs after base.OnLoad so the captions are set before the form is first displayed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            this.ApplyLanguage();
        }

        /// <summary>
        /// Focus can only be moved once the form is showing, so the first focus is chosen here: the
        /// email box when visible, otherwise the code box.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            if (this.txtEmail.Visible)
            {
                this.txtEmail.Focus();
            }
            else if (this.txtCode.Visible)
            {
                this.txtCode.Focus();
            }
            // Subscribing only after the first focus is set means later visibility changes of the
            // code box can pull focus to it.
            this.txtCode.VisibleChanged += new EventHandler(this.txtCode_VisibleChanged);
        }

        /// <summary>
        /// Handles the trimmed code in these cases: empty, rejected by CheckRegKey, Activiate equal
        /// to 1, and any other nonzero Activiate. When Activiate is 0 no message appears and the
        /// dialog stays open.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void btnRegister_Click(object sender, EventArgs e)
        {
            // Trimming drops surrounding whitespace, so "  ABC  " is checked as "ABC" and a code
            // of only spaces counts as empty.
            string strCode = this.txtCode.Text.Trim();
            // An empty code shows the error and returns focus to the code box without calling the
            // license manager.
            if (Operators.CompareString(strCode, "", false) == 0)
            {
                FormMsgBox.Show(LangHelper.GetLang("注册错误", ""), LangHelper.GetLang("请先购买后再来注册!", ""), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                this.txtCode.Focus();
            }
            else
            {
                // Valid decides whether the key is accepted at all; Activiate then picks the
                // branch below.
                CommonUtility.LicenseMgr.ActivateKeys.KeyState keyState = CommonUtility.LicenseMgr.ActivateKeys.RegisterMgr.CheckRegKey(strCode);
                if (!keyState.Valid)
                {
                    FormMsgBox.Show(LangHelper.GetLang("注册错误", ""), LangHelper.GetLang("请先购买后再来注册!", ""), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
                else if (keyState.Activiate == 1)
                {
                    bool success = CommonUtility.LicenseMgr.ActivateKeys.RegisterMgr.LocalRegisterProduct(keyState, strCode);
                    // The result is stored before any message is shown, so a failed attempt also
                    // sets IsRegister to false.
                    ProjectInfoManger.AppInfo.IsRegister = success;
                    if (success)
                    {
                        FormMsgBox.Show(LangHelper.GetLang("注册成功", ""), LangHelper.GetLang("重新启动程序后, 可继续使用!", ""), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    }
                    else
                    {
                        FormMsgBox.Show(LangHelper.GetLang("注册错误", ""), LangHelper.GetLang("注册失败!请重试或联系客服!", ""), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        // Returning here skips setting DialogResult, so after a failed
                        // registration the dialog stays open for another try.
                        return;
                    }
                    // On a form shown modally, assigning DialogResult closes it and returns OK to
                    // the caller.
                    this.DialogResult = DialogResult.OK;
                }
                else if (keyState.Activiate != 0)
                {
                    // Any nonzero Activiate other than 1 is reported with the same message as an
                    // invalid key.
                    FormMsgBox.Show(LangHelper.GetLang("注册错误", ""), LangHelper.GetLang("请先购买后再来注册!", ""), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
            }
        }

        /// <summary>
        /// Opens the purchase address held in the project info through FileManager.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void LinkLbBuy_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            FileManager.OpenWebUrl(ProjectInfoManger.Urls.Purchase);
        }

        /// <summary>
        /// Closes the modal dialog and returns Cancel to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// This button pastes the clipboard text into the code box, replacing whatever was there.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void btnPause_Click(object sender, EventArgs e)
        {
            try
            {
                // When the clipboard holds no text, GetText returns an empty string, so the box is
                // cleared.
                this.txtCode.Text = Clipboard.GetText().ToString();
            }
            catch (Exception exception)
            {
                // Clipboard access can throw. The exception is recorded in the Visual Basic
                // runtime error state and cleared at once, so a failed paste shows no message and
                // leaves the text unchanged.
                ProjectData.SetProjectError(exception);
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// Runs on every visibility change of the code box after the form is shown, but moves focus
        /// only when the code box has become visible and the email box is hidden.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void txtCode_VisibleChanged(object sender, EventArgs e)
        {
            if (this.txtCode.Visible && !this.txtEmail.Visible)
            {
                this.txtCode.Focus();
            }
        }
    }
}
