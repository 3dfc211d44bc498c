/*
 * A modal message box that replaces the standard one for the OK, OKCancel and YesNo button sets
 * and falls back to System.Windows.Forms.MessageBox for any other set. The static Show overloads
 * build the form and choose screen or parent centering, then show it modally. The constructor sets
 * the caption, button labels, icon and message, and the message sizing can grow the form. The
 * click handlers turn the shared pair of buttons into Yes/No or OK/Cancel results and record the
 * optional check box, which the caller receives through a ref argument only on an affirmative
 * result.
 */
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VideoConverter.Controls;
namespace VideoConverter
{
	[DesignerGenerated()]
	public partial class FormMsgBox : FormSkinFramePop
	{
		private System.ComponentModel.IContainer components;

		[AccessedThroughProperty("lbMessage")]
		private System.Windows.Forms.Label _lbMessage;
		[AccessedThroughProperty("pnlButtons")]
		private PanelEx _pnlButtons;
		[AccessedThroughProperty("btnCancel")]
		private RoundButton _btnCancel;
		[AccessedThroughProperty("btnOK")]
		private RoundButton _btnOK;
		[AccessedThroughProperty("picIcon")]
		private System.Windows.Forms.PictureBox _picIcon;
		[AccessedThroughProperty("chkMsg")]
		private ucCheckBox _chkMsg;

		/// <summary>
		/// Kept so the click handlers can tell whether to report Yes/No or OK/Cancel.
		/// </summary>
		private MessageBoxButtons MessageButtons;

		private Size contentSize;

		/// <summary>
		/// Default format used by resize to measure the message; it is created before
		/// InitializeComponent, so it exists before LoadLable runs.
		/// </summary>
		private StringFormat m_StringFormat;

		/// <summary>
		/// Written by either button click; it stays false whenever the check box is hidden.
		/// </summary>
		private bool _checkerResult;

		/// <summary>
		/// Read only in OnLoad, so it must be set before the form is shown.
		/// </summary>
		private bool _showCheckBox;

		public bool CheckerResult
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _checkerResult;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_checkerResult = value;
			}
		}

		public bool ShowCheckBox
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _showCheckBox;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_showCheckBox = value;
			}
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		public FormMsgBox(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
		{
			m_StringFormat = new StringFormat();
			// Controls must exist before the Set calls below touch them, and LoadLable runs last
			// because it reads btnOK's position.
			InitializeComponent();
			Text = caption;
			MessageButtons = buttons;
			SetMessageButtons(buttons);
			SetMessageIcon(icon);
			LoadLable(text);
		}

		[DebuggerNonUserCode()]
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[DebuggerStepThrough()]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(FormMsgBox));
			lbMessage = new Label();
			pnlButtons = new PanelEx();
			chkMsg = new ucCheckBox();
			btnOK = new RoundButton();
			btnCancel = new RoundButton();
			picIcon = new PictureBox();
			pnlButtons.SuspendLayout();
			((ISupportInitialize)(object)picIcon).BeginInit();
			SuspendLayout();
			// 
			// lbMessage
			// 
			lbMessage.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			lbMessage.AutoSize = true;
			lbMessage.BackColor = Color.Silver;
			lbMessage.ForeColor = Color.White;
			lbMessage.Location = new Point(25, 81);
			lbMessage.MaximumSize = new Size(448, 10000);
			lbMessage.Name = "lbMessage";
			lbMessage.Size = new Size(41, 15);
			lbMessage.TabIndex = 0;
			lbMessage.Text = "Label1";
			lbMessage.TextAlign = ContentAlignment.TopCenter;
			// 
			// pnlButtons
			// 
			pnlButtons.Controls.Add(chkMsg);
			pnlButtons.Controls.Add(btnOK);
			pnlButtons.Controls.Add(btnCancel);
			pnlButtons.Dock = DockStyle.Bottom;
			pnlButtons.Location = new Point(1, 117);
			pnlButtons.Name = "pnlButtons";
			pnlButtons.Size = new Size(468, 50);
			pnlButtons.TabIndex = 1;
			// 
			// chkMsg
			// 
			chkMsg.AutoSize = true;
			chkMsg.BackColor = Color.Transparent;
			chkMsg.Checked = false;
			chkMsg.Cursor = Cursors.Hand;
			chkMsg.Font = new Font(Fonts.Font12.FontFamily, 9f);
			chkMsg.ImageDown = (Image)resources.GetObject("chkMsg.ImageDown");
			chkMsg.ImageHover = (Image)resources.GetObject("chkMsg.ImageHover");
			chkMsg.ImageNormal = (Image)resources.GetObject("chkMsg.ImageNormal");
			chkMsg.Location = new Point(14, 20);
			chkMsg.Name = "chkMsg";
			chkMsg.Size = new Size(174, 20);
			chkMsg.TabIndex = 2;
			chkMsg.TextStr = "Dont show me more information";
			chkMsg.TooltipText = "";
			chkMsg.UseVisualStyleBackColor = false;
			// 
			// btnOK
			// 
			btnOK.AutoWidth = false;
			btnOK.BackColor = Color.Transparent;
			btnOK.ColorStyle = RoundButton.ButtonColorStyle.SolidGreen;
			btnOK.Cursor = Cursors.Hand;
			btnOK.Font = new Font(Fonts.Font12.FontFamily, 9f);
			btnOK.FontCustom = false;
			btnOK.HPadding = 30;
			btnOK.ImageDown = null;
			btnOK.ImageHover = null;
			btnOK.ImageNormal = null;
			btnOK.ImageSize = new Size(0, 0);
			btnOK.Location = new Point(259, 12);
			btnOK.MaximumSize = new Size(95, 30);
			btnOK.MinimumSize = new Size(95, 30);
			btnOK.Name = "btnOK";
			btnOK.Size = new Size(95, 30);
			btnOK.TabIndex = 1;
			btnOK.TextStr = "OK";
			// 
			// btnCancel
			// 
			btnCancel.AutoWidth = false;
			btnCancel.BackColor = Color.Transparent;
			btnCancel.ColorStyle = RoundButton.ButtonColorStyle.HollowedCancel;
			btnCancel.Cursor = Cursors.Hand;
			btnCancel.Font = new Font(Fonts.Font12.FontFamily, 9f);
			btnCancel.FontCustom = false;
			btnCancel.HPadding = 30;
			btnCancel.ImageDown = null;
			btnCancel.ImageHover = null;
			btnCancel.ImageNormal = null;
			btnCancel.ImageSize = new Size(0, 0);
			btnCancel.Location = new Point(360, 12);
			btnCancel.MaximumSize = new Size(95, 30);
			btnCancel.MinimumSize = new Size(95, 30);
			btnCancel.Name = "btnCancel";
			btnCancel.Size = new Size(95, 30);
			btnCancel.TabIndex = 0;
			btnCancel.TextStr = "Cancel";
			// 
			// picIcon
			// 
			picIcon.Location = new Point(220, 35);
			picIcon.Name = "picIcon";
			picIcon.Size = new Size(33, 33);
			picIcon.SizeMode = PictureBoxSizeMode.StretchImage;
			picIcon.TabIndex = 2;
			picIcon.TabStop = false;
			// 
			// FormMsgBox
			// 
			AutoScaleDimensions = new SizeF(96f, 96f);
			AutoScaleMode = AutoScaleMode.Dpi;
			ClientSize = new Size(470, 167);
			Controls.Add(picIcon);
			Controls.Add(pnlButtons);
			Controls.Add(lbMessage);
			Name = "FormMsgBox";
			Padding = new System.Windows.Forms.Padding(1, 32, 1, 0);
			StartPosition = FormStartPosition.CenterScreen;
			Text = "ixveviaMsgBox";
			pnlButtons.ResumeLayout(false);
			pnlButtons.PerformLayout();
			((ISupportInitialize)(object)picIcon).EndInit();
			ResumeLayout(false);
			PerformLayout();
		}

		internal virtual Label lbMessage
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _lbMessage;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				_lbMessage = value;
			}
		}

		internal virtual PanelEx pnlButtons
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
				// The handler is detached from the old button and attached to the new one, so the
				// Click wiring follows whatever button the property holds. The assignment in
				// InitializeComponent is what first wires it.
				EventHandler value2 = new EventHandler(btnCancel_Click);
				if (_btnCancel != null)
				{
					_btnCancel.Click -= value2;
				}
				_btnCancel = value;
				if (_btnCancel != null)
				{
					_btnCancel.Click += value2;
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
				EventHandler value2 = new EventHandler(btnOK_Click);
				if (_btnOK != null)
				{
					_btnOK.Click -= value2;
				}
				_btnOK = value;
				if (_btnOK != null)
				{
					_btnOK.Click += value2;
				}
			}
		}

		internal virtual System.Windows.Forms.PictureBox picIcon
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
				_chkMsg = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btnOK_Click(object sender, EventArgs e)
		{
			// A hidden check box never reports as checked, even if its Checked flag was set.
			CheckerResult = chkMsg.Visible ? chkMsg.Checked : false;
			if (MessageButtons == MessageBoxButtons.YesNo || MessageButtons == MessageBoxButtons.YesNoCancel)
			{
				base.DialogResult = DialogResult.Yes;
			}
			else
			{
				base.DialogResult = DialogResult.OK;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btnCancel_Click(object sender, EventArgs e)
		{
			CheckerResult = chkMsg.Visible ? chkMsg.Checked : false;
			// The same mapping as the OK handler, using the negative result for each button set.
			if (MessageButtons == MessageBoxButtons.YesNo || MessageButtons == MessageBoxButtons.YesNoCancel)
			{
				base.DialogResult = DialogResult.No;
			}
			else
			{
				base.DialogResult = DialogResult.Cancel;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnLoad(System.EventArgs e)
		{
			base.OnLoad(e);
			chkMsg.Visible = ShowCheckBox;
			if (chkMsg.Visible)
			{
				// Centres the check box vertically in the button panel and replaces the position
				// set in LoadLable. For example, a panel of 50 and a box of 20 give a top of 15.
				chkMsg.Top = checked((int)Math.Round((pnlButtons.Height - chkMsg.Height) / 2.0));
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void resize()
		{
			checked
			{
				SuspendLayout();
				Size value;
				using (Graphics graphics = lbMessage.CreateGraphics())
				{
					// Measures the text wrapped at the label's width, then adds two font heights
					// of padding. For example, text 30 high with a 15-pixel font gives a label
					// height of 60.
					value = graphics.MeasureString(lbMessage.Text, lbMessage.Font, lbMessage.Width, m_StringFormat).ToSize();
					lbMessage.Height = value.Height + lbMessage.Font.Height * 2;
				}
				int margin = 4;
				// The form only grows, and only when the label plus a 4-pixel margin reaches the
				// docked button panel. For example, with a label top of 81 and a height of 60, the
				// bottom is 141, and 145 > 117 gives a form height of 145 + 50 = 195.
				if (lbMessage.Bottom + margin > pnlButtons.Top)
				{
					this.Height = lbMessage.Bottom + margin + pnlButtons.Height;
				}
				ResumeLayout();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
		{
			return Show((Form)null, text, caption, buttons, icon);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, bool showChecker, ref bool checkerRet, string checkerText)
		{
			return Show((Form)null, text, caption, buttons, icon, showChecker, ref checkerRet, checkerText);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static DialogResult Show(Form owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
		{
			DialogResult result;
			// Only these three button sets use the custom form, because it has just two buttons.
			// All other sets use the standard dialog.
			if (buttons == MessageBoxButtons.OK || buttons == MessageBoxButtons.OKCancel || buttons == MessageBoxButtons.YesNo)
			{
				FormMsgBox msgBox = new FormMsgBox(text, caption, buttons, icon);
				// The box centres on the owner only when the owner is visible and not minimized.
				// Otherwise it centres on the screen.
				if (owner == null || !owner.Visible || owner.WindowState == FormWindowState.Minimized)
				{
					msgBox.StartPosition = FormStartPosition.CenterScreen;
				}
				else
				{
					msgBox.StartPosition = FormStartPosition.CenterParent;
				}
				result = msgBox.ShowDialog(owner);
			}
			else
			{
				result = System.Windows.Forms.MessageBox.Show(owner, text, caption, buttons, icon);
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static DialogResult Show(Form owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, bool showChecker, ref bool checkerRet, string checkerText = "")
		{
			DialogResult result;
			if (buttons == MessageBoxButtons.OK || buttons == MessageBoxButtons.OKCancel || buttons == MessageBoxButtons.YesNo)
			{
				FormMsgBox msgBox = new FormMsgBox(text, caption, buttons, icon);
				msgBox.ShowCheckBox = showChecker;
				// A null or empty checkerText falls back to the localized default label.
				msgBox.chkMsg.TextStr = (string.IsNullOrEmpty(checkerText) ? LangHelper.GetLang("msgNeverShowAgain", "Dont show me more messages") : checkerText);
				if (owner == null || !owner.Visible || owner.WindowState == FormWindowState.Minimized)
				{
					msgBox.StartPosition = FormStartPosition.CenterScreen;
				}
				else
				{
					msgBox.StartPosition = FormStartPosition.CenterParent;
				}
				DialogResult dialogResult = msgBox.ShowDialog(owner);
				// On a No or Cancel result, checkerRet keeps the value the caller passed in.
				if (dialogResult == DialogResult.OK || dialogResult == DialogResult.Yes)
				{
					checkerRet = msgBox.CheckerResult;
				}
				result = dialogResult;
			}
			else
			{
				// In the fallback path the check box is not offered, so false is reported, and the
				// standard dialog is shown without the owner.
				checkerRet = false;
				result = System.Windows.Forms.MessageBox.Show(text, caption, buttons, icon);
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void SetMessageButtons(MessageBoxButtons value)
		{
			// The default case covers OK and any other value. It moves OK into the Cancel button's
			// slot and hides Cancel, so a single button sits at the right.
			switch (value)
			{
			case MessageBoxButtons.OKCancel:
				btnOK.TextStr = LangHelper.GetLang("btnOk", "OK");
				btnCancel.TextStr = LangHelper.GetLang("btnCancel", "");
				break;
			case MessageBoxButtons.YesNo:
				btnOK.TextStr = LangHelper.GetLang("btnYes", "Yes");
				btnCancel.TextStr = LangHelper.GetLang("btnNo", "No");
				break;
			default:
				btnOK.TextStr = LangHelper.GetLang("btnOk", "OK");
				btnOK.Left = btnCancel.Left;
				btnCancel.Visible = false;
				break;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void LoadLable(string str)
		{
			lbMessage.Text = str;
			resize();
			checked
			{
				// Aligns the check box's centre with the OK button's centre, for example 12 + 30/2
				// - 20/2 = 17. OnLoad recomputes this when the box is shown.
				chkMsg.Top = (int)Math.Round((double)btnOK.Top + (double)btnOK.Height / 2.0 - (double)chkMsg.Height / 2.0);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void SetMessageIcon(MessageBoxIcon value)
		{
			// Hand, Exclamation, Asterisk and Question also cover Error, Warning and Information,
			// which share their enum values. Any other icon, including None, hides the picture
			// box.
			switch (value)
			{
			case MessageBoxIcon.Hand:
				picIcon.Image = ResourceImages.icons8_delete_trash_48;
				break;
			case MessageBoxIcon.Exclamation:
				picIcon.Image = ResourceImages.icons8_info_48__1_;
				break;
			case MessageBoxIcon.Asterisk:
				picIcon.Image = ResourceImages.IconInformation;
				break;
			case MessageBoxIcon.Question:
				picIcon.Image = ResourceImages.IconQuestion;
				break;
			default:
				picIcon.Visible = false;
				break;
			}
		}
	}
}
