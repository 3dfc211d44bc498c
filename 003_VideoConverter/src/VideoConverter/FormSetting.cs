/*
 * Runs a modal settings dialog in which clickable labels in a left-hand menu switch between
 * settings pages stacked in a central panel. The constructor builds the controls, applies colours
 * and the logo, creates the pages and wires each label to its page, then localizes the texts and
 * sizes the page area, in that order. Loading the form shows the Convert page. OK asks each page
 * that needs saving to save, and closes with DialogResult.OK only when all of them succeed, after
 * persisting AppSettings and ConverterConfig; Cancel closes without saving.
 */
using CommonUtility;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace VideoConverter
{
	[Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
	public class FormSetting : FormSkinFramePop
	{
		private static log4net.ILog log = log4net.LogManager.GetLogger((System.Reflection.MethodBase.GetCurrentMethod().DeclaringType));

		private static FormSetting instance = null;

		public enum PageIndex
		{
			General,
			Convert
		}

		/// <summary>
		/// Pairs a settings page with its menu label so that ShowPage can highlight the label and
		/// show the page together.
		/// </summary>
		private class PageInfo
		{
			private SettingsTabPage page;
			private Label label;

			public SettingsTabPage Page
			{
				get { return page; }
				set { page = value; }
			}

			public Label Label
			{
				get { return label; }
				set { label = value; }
			}
		}

		private System.ComponentModel.IContainer components;

		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlLeft")]
		private Panel _pnlLeft;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lbdownload")]
		private Label _lbdownload;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lbConvert")]
		private Label _lbConvert;
		[System.Runtime.CompilerServices.AccessedThroughProperty("imgOptLogo")]
		private PictureBox _imgOptLogo;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlBottom")]
		private Panel _pnlBottom;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlPages")]
		private Panel _pnlPages;
		[System.Runtime.CompilerServices.AccessedThroughProperty("btnOK")]
		private RoundButton _btnOK;
		[System.Runtime.CompilerServices.AccessedThroughProperty("btnCancel")]
		private RoundButton _btnCancel;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lbGeneral")]
		private Label _lbGeneral;

		/// <summary>
		/// Filled by InitPages and read by ShowPage, UpdateLanguage and SaveConfig; Add throws on a
		/// duplicate key, which is why InitPages clears it first.
		/// </summary>
		private Dictionary<PageIndex, PageInfo> configPages = new Dictionary<PageIndex, PageInfo>();

		/// <summary>
		/// The order matters: the later steps use controls created by InitializeComponent, and
		/// UpdateLanguage walks configPages, which stays empty until InitPages has run.
		/// </summary>
		public FormSetting()
		{
			InitializeComponent();
			InitFormSetting();
			InitPages();
			UpdateLanguage();
		}

		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try { if (disposing) { if (components != null) { components.Dispose(); } } } finally { base.Dispose(disposing); }
		}

		
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.pnlLeft = new System.Windows.Forms.Panel();
			this.lbdownload = new System.Windows.Forms.Label();
			this.lbConvert = new System.Windows.Forms.Label();
			this.lbGeneral = new System.Windows.Forms.Label();
			this.imgOptLogo = new System.Windows.Forms.PictureBox();
			this.pnlBottom = new System.Windows.Forms.Panel();
			this.pnlPages = new System.Windows.Forms.Panel();
			this.btnOK = new VideoConverter.RoundButton();
			this.btnCancel = new VideoConverter.RoundButton();
			this.pnlLeft.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.imgOptLogo)).BeginInit();
			this.pnlBottom.SuspendLayout();
			this.SuspendLayout();
			// 
			// pnlLeft
			// 
			this.pnlLeft.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(99)))), ((int)(((byte)(168)))), ((int)(((byte)(235)))));
			this.pnlLeft.Controls.Add(this.lbGeneral);
			this.pnlLeft.Controls.Add(this.lbdownload);
			this.pnlLeft.Controls.Add(this.lbConvert);
			this.pnlLeft.Controls.Add(this.imgOptLogo);
			this.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left;
			this.pnlLeft.Location = new System.Drawing.Point(1, 1);
			this.pnlLeft.Name = "pnlLeft";
			this.pnlLeft.Size = new System.Drawing.Size(157, 424);
			this.pnlLeft.TabIndex = 6;
			// 
			// lbdownload
			// 
			this.lbdownload.Location = new System.Drawing.Point(0, 200);
			this.lbdownload.Name = "lbdownload";
			this.lbdownload.Size = new System.Drawing.Size(157, 40);
			this.lbdownload.TabIndex = 2;
			this.lbdownload.Text = "Download";
			this.lbdownload.ForeColor = System.Drawing.Color.White;
			this.lbdownload.TextAlign = ContentAlignment.MiddleCenter;
			this.lbdownload.Visible = false;

			// 
			// lbConvert
			// 
			this.lbConvert.Location = new System.Drawing.Point(0, 160);
			this.lbConvert.Name = "lbConvert";
			this.lbConvert.Size = new System.Drawing.Size(157, 40);
			this.lbConvert.TabIndex = 1;
			this.lbConvert.Text = "Convert";
			this.lbConvert.ForeColor = System.Drawing.Color.White;
			this.lbConvert.TextAlign = ContentAlignment.MiddleCenter;

			// 
			// lbGeneral
			// 
			this.lbGeneral.Location = new System.Drawing.Point(0, 120);
			this.lbGeneral.Name = "lbGeneral";
			this.lbGeneral.Size = new System.Drawing.Size(157, 40);
			this.lbGeneral.TabIndex = 3;
			this.lbGeneral.Text = "General";
			this.lbGeneral.ForeColor = System.Drawing.Color.White;
			this.lbGeneral.TextAlign = ContentAlignment.MiddleCenter;

			// 
			// imgOptLogo
			// 
			this.imgOptLogo.Location = new System.Drawing.Point(54, 20);
			this.imgOptLogo.Name = "imgOptLogo";
			this.imgOptLogo.Size = new System.Drawing.Size(72, 72);
			this.imgOptLogo.TabIndex = 0;
			this.imgOptLogo.TabStop = false;
			// 
			// pnlBottom
			// 
			this.pnlBottom.BackColor = System.Drawing.Color.Transparent;
			this.pnlBottom.Controls.Add(this.btnOK);
			this.pnlBottom.Controls.Add(this.btnCancel);
			this.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.pnlBottom.Location = new System.Drawing.Point(158, 369);
			this.pnlBottom.Name = "pnlBottom";
			this.pnlBottom.Size = new System.Drawing.Size(497, 56);
			this.pnlBottom.TabIndex = 7;
			// 
			// pnlPages
			// 
			this.pnlPages.BackColor = System.Drawing.Color.Transparent;
			this.pnlPages.Location = new System.Drawing.Point(157, 39);
			this.pnlPages.Name = "pnlPages";
			this.pnlPages.Size = new System.Drawing.Size(495, 331);
			this.pnlPages.TabIndex = 8;
			// 
			// btnOK
			// 
			this.btnOK.AutoWidth = false;
			this.btnOK.BackColor = System.Drawing.Color.Transparent;
			this.btnOK.ColorStyle = RoundButton.ButtonColorStyle.SolidGreen;
			this.btnOK.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnOK.Font = CommonUtility.Fonts.Font14;
			this.btnOK.FontCustom = false;
			this.btnOK.HPadding = 30;
			this.btnOK.ImageDown = null;
			this.btnOK.ImageHover = null;
			this.btnOK.ImageNormal = null;
			this.btnOK.ImageSize = new System.Drawing.Size(0, 0);
			this.btnOK.Location = new System.Drawing.Point(290, 14);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(95, 30);
			this.btnOK.MaximumSize = new Size(95, 30);
			this.btnOK.MinimumSize = new Size(95, 30);
			this.btnOK.TabIndex = 3;
			this.btnOK.TextStr = "OK";
			// 
			// btnCancel
			// 
			this.btnCancel.AutoWidth = false;
			this.btnCancel.BackColor = System.Drawing.Color.Transparent;
			this.btnCancel.ColorStyle = RoundButton.ButtonColorStyle.HollowedCancel;
			this.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnCancel.Font = CommonUtility.Fonts.Font14;
			this.btnCancel.FontCustom = false;
			this.btnCancel.HPadding = 30;
			this.btnCancel.ImageDown = null;
			this.btnCancel.ImageHover = null;
			this.btnCancel.ImageNormal = null;
			this.btnCancel.ImageSize = new System.Drawing.Size(0, 0);
			this.btnCancel.Location = new System.Drawing.Point(391, 14);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(95, 30);
			this.btnCancel.MaximumSize = new Size(95, 30);
			this.btnCancel.MinimumSize = new Size(95, 30);
			this.btnCancel.TabIndex = 2;
			this.btnCancel.TextStr = "Cancel";
			// 
			// FormSetting
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.ClientSize = new System.Drawing.Size(655, 426);
			this.Controls.Add(this.pnlPages);
			this.Controls.Add(this.pnlBottom);
			this.Controls.Add(this.pnlLeft);
			this.Name = "FormSetting";
			this.Padding = new System.Windows.Forms.Padding(1, 1, 0, 1);
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "FormSetting";
			this.pnlLeft.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.imgOptLogo)).EndInit();
			this.pnlBottom.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		/// <summary>
		/// The setter moves the Click handler to the new button so that a replaced button no longer
		/// triggers DoOk; InitializeComponent assigns through this property, which is how the
		/// handler first gets attached.
		/// </summary>
		internal virtual RoundButton btnOK
		{
			get
			{
				return _btnOK;
			}
			set
			{
				if (_btnOK != null)
				{
					_btnOK.Click -= DoOk;
				}

				_btnOK = value;
				if (_btnOK != null)
				{
					_btnOK.Click += DoOk;
				}
			}
		}
		internal virtual RoundButton btnCancel
		{
			get
			{
				return _btnCancel;
			}
			set
			{
				if (_btnCancel != null)
				{
					_btnCancel.Click -= DoCancel;
				}
				_btnCancel = value;
				if (_btnCancel != null)
				{
					_btnCancel.Click += DoCancel;
				}
			}
		}
		private Panel pnlLeft
		{
			get
			{
				return _pnlLeft;
			}
			set
			{
				_pnlLeft = value;
			}
		}
		private Panel pnlPages
		{
			get
			{
				return _pnlPages;
			}
			set
			{
				_pnlPages = value;
			}
		}
		private Panel pnlBottom
		{
			get
			{
				return _pnlBottom;
			}
			set
			{
				_pnlBottom = value;
			}
		}
		private PictureBox imgOptLogo
		{
			get
			{
				return _imgOptLogo;
			}
			set
			{
				_imgOptLogo = value;
			}
		}
		private Label lbGeneral
		{
			get
			{
				return _lbGeneral;
			}
			set
			{
				_lbGeneral = value;
			}
		}
		private Label lbConvert
		{
			get
			{
				return _lbConvert;
			}
			set
			{
				_lbConvert = value;
			}
		}
		private Label lbdownload
		{
			get
			{
				return _lbdownload;
			}
			set
			{
				_lbdownload = value;
			}
		}
		//初始化
		private void InitFormSetting()
		{
			this.BackColor = System.Drawing.Color.FromArgb(61, 57, 58);
			pnlLeft.BackColor = System.Drawing.Color.FromArgb(61, 57, 58);
			pnlPages.BackColor = System.Drawing.Color.FromArgb(61, 57, 58);
			
			this.Font = Fonts.Font14;
			this.imgOptLogo.Image = ProfileImages.Resources.GetLeftPanelLog();
		}
		/// <summary>
		/// InitPages leaves every page hidden, so without this call no page would be visible when
		/// the dialog opens.
		/// </summary>
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			ShowPage(PageIndex.Convert);	//默认进入任务配置对话框
		}

		//切换多语言
		private void UpdateLanguage()
		{
			// The pages are localized first and the bounds are reset last, so the layout is
			// computed after all texts have changed.
			foreach (var item in this.configPages)
			{
				var tmp = (SettingsTabPage)item.Value.Page;
				tmp.UpdateLanguage();
			}
			this.lbGeneral.Text = LangHelper.GetLang("Cfg_LeftShortcut_0", "General");
			this.lbConvert.Text = LangHelper.GetLang("Cfg_LeftShortcut_2", "Convert");
			this.btnOK.TextStr = LangHelper.GetLang("BtnOk", "OK");
			this.btnCancel.TextStr = LangHelper.GetLang("BtnCancel", "Cancel");
			ResetPagesBounds();
		}

		/// <summary>
		/// At the designer size, pnlLeft spans x 1 to 158 and pnlBottom starts at y 426 − 1 − 56 =
		/// 369, so the pages get the rectangle (158, 32) to (650, 369), which is 492 by 337 pixels.
		/// </summary>
		private void ResetPagesBounds()
		{
			this.SuspendLayout();
			// The page area runs from the menu's right edge down to the bottom panel's top. Its
			// right edge sits 5 pixels inside the client area's right edge. checked throws
			// OverflowException rather than wrapping.
			this.pnlPages.Bounds = Rectangle.FromLTRB(this.pnlLeft.Right, 32, checked(this.ClientSize.Width - 5), this.pnlBottom.Top);
			this.ResumeLayout();
		}

		private void DoCancel(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
		}
		/// <summary>
		/// Setting DialogResult closes a modal form, so a failed save leaves the dialog open with
		/// the page that failed in view.
		/// </summary>
		private void DoOk(object sender, EventArgs e)
		{
			if (SaveConfig())
			{
				this.DialogResult = DialogResult.OK;
			}
		}
		private void InitPages()
		{
			this.configPages.Clear();

			{
				var withBlock = new FormSetting.PageInfo();
				withBlock.Label = lbGeneral;
				withBlock.Page = new SettingGeneralPage();
				this.configPages.Add(PageIndex.General, withBlock);
			}

			{
				var withBlock = new FormSetting.PageInfo();
				withBlock.Label = lbConvert;
				withBlock.Page = new SettingConvertPage();
				this.configPages.Add(PageIndex.Convert, withBlock);
			}

			//添加页面
			foreach (var item in configPages)
			{
				var key = item.Key;
				var page = item.Value;
				page.Page.Dock = System.Windows.Forms.DockStyle.Fill;
				page.Page.Visible = false;	//配置框初始化后默认隐藏
				page.Page.BackColor = System.Drawing.Color.FromArgb(61, 57, 58);
				this.pnlPages.Controls.Add(page.Page);
				// key is declared inside the loop body, so each handler captures its own page
				// index rather than the last one enumerated.
				page.Label.Click += delegate { this.ShowPage(key); };
			}
		}

		//跳转到某个页面进行修改
		private void ShowPage(PageIndex pageidx)
		{
			// Every label's text stays white, and only the selected entry gets the highlight
			// colour and a visible page; an index that is not in configPages hides all pages.
			foreach (var item in configPages)
			{
				if (item.Key == pageidx)
				{
					item.Value.Label.ForeColor = System.Drawing.Color.White;
					item.Value.Label.BackColor = System.Drawing.Color.FromArgb(39, 224, 218);
					((SettingsTabPage)item.Value.Page).Visible = true;

				}
				else
				{
					item.Value.Label.ForeColor = System.Drawing.Color.White;
					item.Value.Label.BackColor = System.Drawing.Color.Transparent;
					((SettingsTabPage)item.Value.Page).Visible = false;
				}
			}
		}

		//保存配置
		private bool SaveConfig()
		{
			// Pages whose NeedSaveConfig is false are skipped. The loop stops at the first failing
			// page, so pages enumerated after it are not saved, while those before it have already
			// run SaveConfigs.
			bool success = true;
			foreach (var item in configPages)
			{
				//如果需要保存
				if (((SettingsTabPage)item.Value.Page).NeedSaveConfig)
				{
					//保存配置，如果保存失败则切换到相应页面查看
					if (((SettingsTabPage)item.Value.Page).SaveConfigs() == false)
					{
						this.ShowPage(item.Key);
						success = false;
						break;
					}
				}

			}

			// The shared settings are written only when every page has saved successfully.
			if (success)
			{
				AppSettings.Save();
				ConverterConfig.Save();
			}
			return success;
		}

	}

}
