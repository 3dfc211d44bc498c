/*
 * Shows a drop-down button whose caption follows the ConvertFinishTask setting, with a TaskControl
 * hosted in a ToolStripDropDown as its pop-up. The constructor creates taskControl before the
 * designer fields, then wires the pop-up to btnAfter. Opening the pop-up refreshes the task
 * control's selection. Closing it, including after an item click, saves the selection and rewrites
 * the caption.
 */
using CommonUtility;
using System;
using System.Drawing;
using System.Windows.Forms;
using VideoConverter;

namespace VideoConverter
{
	public partial class ConvertStatusBar : UserControl
	{

		protected override CreateParams CreateParams
		{
			get
			{
				CreateParams createParams = base.CreateParams;
				// The mask -33554433 is ~0x02000000, so this clears that single style bit and
				// keeps every other bit.
				createParams.Style = createParams.Style & -33554433;
				return createParams;
			}
		}

		public ConvertStatusBar()
		{
			// InitDropDownCtrl wraps this instance and needs btnAfter from InitializeComponent, so
			// these three calls must stay in this order.
			this.taskControl = new TaskControl();
			this.InitializeComponent();
			this.InitDropDownCtrl();
			this.SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
			this.UpdateStyles();
			this.UpdateImage();
		}

		private void ConvertStatusBar_ForeColorChanged(object a, EventArgs e)
		{
		}

		public void Clear()
		{
		}

		private void ModernMenu1_Closed(object a, ToolStripDropDownClosedEventArgs e)
		{
			this.taskControl.SaveSelectedItem();
			this.UpdateStatus();
		}

		private void ModernMenu1_Opened(object a, EventArgs e)
		{
			this.taskControl.UpdateSelectItem();
		}

		private void InitDropDownCtrl()
		{
			ToolStripControlHost toolStripControlHost = new ToolStripControlHost(this.taskControl);
			// With AutoSize off, the host keeps the size set below instead of resizing itself.
			toolStripControlHost.AutoSize = false;
			toolStripControlHost.BackColor = ColorTranslator.FromHtml("#ffffff");
			this.dropDownHost = toolStripControlHost;
			this.dropDown = new ToolStripDropDown();
			this.dropDownHost.BackColor = ColorTranslator.FromHtml("#ffffff");
			this.dropDown.Items.Add(this.dropDownHost);
			this.dropDown.BackColor = ColorTranslator.FromHtml("#ffffff");
			this.dropDown.Opened += new EventHandler(this.ModernMenu1_Opened);
			this.dropDown.Closed += new ToolStripDropDownClosedEventHandler(this.ModernMenu1_Closed);
			// Closing with ItemClicked raises Closed, so an item click also saves the selection
			// and refreshes the caption.
			this.taskControl.MenuItemClick += (a, e) => this.dropDown.Close(ToolStripDropDownCloseReason.ItemClicked);
			this.taskControl.UpdateSize();
			// UpdateSize runs first so the pop-up takes the task control's computed size.
			this.dropDown.Size = this.taskControl.Size;
			this.btnAfter.DropDownCtrl = this.dropDown;
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			// In the designer, settings and language lookups are skipped.
			if (this.DesignMode)
			{
				return;
			}
			this.UpdateStatus();
			this.InitStatus();
		}

		private void InitStatus()
		{
			this.ConvertStatusBar_Load();
			this.UpdateStatus();
		}

		private void ConvertStatusBar_Load()
		{
		}

		private void ConvertStatusBar_ParentChanged()
		{
		}

		private void UpdateStatus()
		{
			// Only values 1 to 4 give a caption; any other value clears the text. UpdateWidth then
			// resizes the button to fit.
			int convertFinishTask = AppSettings.ConvertFinishTask;
			switch (convertFinishTask)
			{
				case 1:
					this.btnAfter.TextStr = LangHelper.GetLang("", "");
					break;
				case 2:
					this.btnAfter.TextStr = LangHelper.GetLang("", "");
					break;
				case 3:
					this.btnAfter.TextStr = LangHelper.GetLang("", "");
					break;
				case 4:
					this.btnAfter.TextStr = LangHelper.GetLang("", "");
					break;
				default:
					this.btnAfter.TextStr = "";
					break;
			}
			this.btnAfter.UpdateWidth();
		}

		private void UpdateImage()
		{
			this.btnAfter.SetImages(Resources.downbtn_small, Resources.downbtn_hover_small, Resources.downbtn_small);
			this.btnAfter.ForeColor = Color.FromArgb(251, 86, 86);
		}
	}
}
