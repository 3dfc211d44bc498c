using VideoConverter.Controls;
using VideoConverter.Controls.Custom;

namespace VideoConverter
{
	[Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]

	public partial class FormEdit : FormSkinFramePop
	{
		private System.ComponentModel.IContainer components;

		private TileButton _btnCrop;
		private TileButton _btnRotate;
		private TileButton _btnEffect;
		private TileButton _btnWaterMark;
		private TileButton _btnSubtitle;
		private System.Windows.Forms.Panel _pnlTop;
		private PicturePlayer _picPlayer;
		private System.Windows.Forms.TabControl _TabControl;
		private System.Windows.Forms.TabPage _tpCrop;
		private System.Windows.Forms.TabPage _tbRotate;
		private System.Windows.Forms.Panel _pnlCrop;
		private ImageCheckBox _chkCrop;
		private CustLabel _lbSynchronize;
		private TileButton _BtnAudio;
		private System.Windows.Forms.TabPage _tbEffect;
		private System.Windows.Forms.TabPage _tbWaterMark;
		private System.Windows.Forms.TabPage _tbSubtitle;
		private System.Windows.Forms.TabPage _tbAudio;
		private System.Windows.Forms.Panel _pnlBottom;
		private ImageButton _btnRotateV180;
		private ImageButton _btnRotateH180;
		private ImageButton _btnR90;
		private System.Windows.Forms.Label _lbRotation;
		private ImageButton _btnL90;
		private ImageButton _btnCropReset;
		private CustLabel _lbCropSize;
		private CustLabel _lbCropLocation;
		private System.Windows.Forms.Label _CustLabel3;
		private System.Windows.Forms.Label _CustLabel2;
		private UpDownBoxLong _udCropH;
		private UpDownBoxLong _udCropW;
		private UpDownBoxLong _udCropY;
		private UpDownBoxLong _udCropX;
		private ImageButton _btnCropOK;
		private ImageButton _btnCropOkReset;
		private CustLabel _lbAspectRatio;
		private UpDownBoxTimeDelay _udTimeDelaySynchronize;
		private RoundDropDownList _cmbAspectRatio;
		private System.Windows.Forms.Panel _pnlTabControl;
		private CustTrackBar _tbSpeed;
		private CustLabel _lbSpeed;
		private CustTrackBar _tbContrast;
		private CustTrackBar _tbBrightness;
		private CustTrackBar _tbSaturation;
		private System.Windows.Forms.Label _lbSpeedV;
		private CustLabel _lbSaturation;
		private CustLabel _lbBrightness;
		private CustLabel _lbContrast;
		private System.Windows.Forms.Label _lbSaturationV;
		private System.Windows.Forms.Label _lbBrightnessV;
		private System.Windows.Forms.Label _lbContrastV;
		private ImageButton _btneffectReset;
		private System.Windows.Forms.Label _lbVolumeV;
		private CustTrackBar _tbVolume;
		private CustLabel _lbVolume;
		private ImageButton _btnAudioReset;
		private ImageButton _btnRotateReset;
		private ImageButton _btnWaterMarkReset;
		private ImageButton _btnSubtitleReset;
		private RoundButton _btnCancel;
		private RoundButton _btnOK;
		private System.Windows.Forms.Panel _pnlPlayer;
		private ImageVolumeButton _btnPlayerVolume;
		private CustTrackBar _tbProgressBar;
		private ImageCheckBox _btnPlay;
		private ImageButtonEx _btnPre;
		private ImageButtonEx _btnNext;
		private System.Windows.Forms.Label _lblTotalTime;
		private CustLabel _lbSubtitle;
		private TextBoxEx _txtSubtitle;
		private ImageButton _btnSubtitleFont;
		private ImageButton _btnSubtitlePath;
		private ImageButton _btnSubtitleCharset;
		private ImageButton _btnSubtitleSearch;
		private System.Windows.Forms.Label _lbSubTitlePV0;
		private System.Windows.Forms.Label _lbSubTitlePV;
		private System.Windows.Forms.Label _lbSubtitleTV0;
		private System.Windows.Forms.Label _lbSubtitleTV;
		private CustTrackBar _tbSubtitleP;
		private CustTrackBar _tbSubtitleT;
		private CustLabel _lbSubtitlePos;
		private CustLabel _lbSubtitleT;
		private ImageButton _btnSubtitleTop;
		private ImageButton _btnSubtitleMiddle;
		private ImageButton _btnSubtitleBottom;
		private ImageLine _ImageLine1;
		private ImageLine _ImageLine3;
		private ImageLine _ImageLine2;
		private ImageLine _ImageLine5;
		private ImageLine _ImageLine4;
		private ImageComboBoxSubtitleStyles _cmbSubtitleStyle;
		private ImageLine _ImageLine6;
		private CustLabel _lbWaterMarkT;
		private System.Windows.Forms.Label _lbWaterMarkTV0;
		private System.Windows.Forms.Label _lbWaterMarkTV;
		private CustTrackBar _tbWaterMarkT;
		private ImageButton _btnWatermarkAddImage;
		private ImageButton _btnWatermarkRemove;
		private ImageButton _btnWatermarkAddText;
		private System.Windows.Forms.Panel _pnlWaterMark;
		private System.Windows.Forms.ToolTip _ToolTip1;
		private System.Windows.Forms.FlowLayoutPanel flpWatermarkItems;

		//Form 重写 Dispose，以清理组件列表。

		[System.Diagnostics.DebuggerNonUserCode()]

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

		// The controls the dialog's code reads, laid out plainly: the six page buttons on top, the
		// player with its play bar on the left, the pages on the right, OK and Cancel at the bottom.
		// Each page button's Tag names its page.
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
			ToolTip1 = new System.Windows.Forms.ToolTip(components);
			pnlTop = new System.Windows.Forms.Panel();
			btnCrop = new TileButton();
			btnRotate = new TileButton();
			btnEffect = new TileButton();
			btnWaterMark = new TileButton();
			btnSubtitle = new TileButton();
			BtnAudio = new TileButton();
			pnlPlayer = new System.Windows.Forms.Panel();
			picPlayer = new PicturePlayer();
			tbProgressBar = new CustTrackBar();
			btnPre = new ImageButtonEx();
			btnPlay = new ImageCheckBox();
			btnNext = new ImageButtonEx();
			btnPlayerVolume = new ImageVolumeButton();
			lblTotalTime = new System.Windows.Forms.Label();
			pnlTabControl = new System.Windows.Forms.Panel();
			TabControl = new System.Windows.Forms.TabControl();
			tpCrop = new System.Windows.Forms.TabPage();
			tbRotate = new System.Windows.Forms.TabPage();
			tbEffect = new System.Windows.Forms.TabPage();
			tbWaterMark = new System.Windows.Forms.TabPage();
			tbSubtitle = new System.Windows.Forms.TabPage();
			tbAudio = new System.Windows.Forms.TabPage();
			chkCrop = new ImageCheckBox();
			pnlCrop = new System.Windows.Forms.Panel();
			lbCropLocation = new CustLabel();
			udCropX = new UpDownBoxLong();
			udCropY = new UpDownBoxLong();
			CustLabel2 = new System.Windows.Forms.Label();
			lbCropSize = new CustLabel();
			udCropW = new UpDownBoxLong();
			udCropH = new UpDownBoxLong();
			CustLabel3 = new System.Windows.Forms.Label();
			btnCropOK = new ImageButton();
			btnCropOkReset = new ImageButton();
			lbAspectRatio = new CustLabel();
			cmbAspectRatio = new RoundDropDownList();
			btnCropReset = new ImageButton();
			ImageLine1 = new ImageLine();
			lbRotation = new System.Windows.Forms.Label();
			btnL90 = new ImageButton();
			btnR90 = new ImageButton();
			btnRotateH180 = new ImageButton();
			btnRotateV180 = new ImageButton();
			btnRotateReset = new ImageButton();
			ImageLine2 = new ImageLine();
			lbSpeed = new CustLabel();
			tbSpeed = new CustTrackBar();
			lbSpeedV = new System.Windows.Forms.Label();
			lbContrast = new CustLabel();
			tbContrast = new CustTrackBar();
			lbContrastV = new System.Windows.Forms.Label();
			lbBrightness = new CustLabel();
			tbBrightness = new CustTrackBar();
			lbBrightnessV = new System.Windows.Forms.Label();
			lbSaturation = new CustLabel();
			tbSaturation = new CustTrackBar();
			lbSaturationV = new System.Windows.Forms.Label();
			btneffectReset = new ImageButton();
			ImageLine3 = new ImageLine();
			btnWatermarkAddImage = new ImageButton();
			btnWatermarkAddText = new ImageButton();
			btnWatermarkRemove = new ImageButton();
			pnlWaterMark = new System.Windows.Forms.Panel();
			flpWatermarkItems = new System.Windows.Forms.FlowLayoutPanel();
			lbWaterMarkT = new CustLabel();
			lbWaterMarkTV0 = new System.Windows.Forms.Label();
			tbWaterMarkT = new CustTrackBar();
			lbWaterMarkTV = new System.Windows.Forms.Label();
			btnWaterMarkReset = new ImageButton();
			ImageLine4 = new ImageLine();
			lbSubtitle = new CustLabel();
			txtSubtitle = new TextBoxEx();
			btnSubtitlePath = new ImageButton();
			btnSubtitleFont = new ImageButton();
			btnSubtitleCharset = new ImageButton();
			btnSubtitleSearch = new ImageButton();
			cmbSubtitleStyle = new ImageComboBoxSubtitleStyles();
			lbSubtitleT = new CustLabel();
			lbSubtitleTV0 = new System.Windows.Forms.Label();
			tbSubtitleT = new CustTrackBar();
			lbSubtitleTV = new System.Windows.Forms.Label();
			lbSubtitlePos = new CustLabel();
			btnSubtitleTop = new ImageButton();
			btnSubtitleMiddle = new ImageButton();
			btnSubtitleBottom = new ImageButton();
			lbSubTitlePV0 = new System.Windows.Forms.Label();
			tbSubtitleP = new CustTrackBar();
			lbSubTitlePV = new System.Windows.Forms.Label();
			btnSubtitleReset = new ImageButton();
			ImageLine5 = new ImageLine();
			lbVolume = new CustLabel();
			tbVolume = new CustTrackBar();
			lbVolumeV = new System.Windows.Forms.Label();
			lbSynchronize = new CustLabel();
			udTimeDelaySynchronize = new UpDownBoxTimeDelay();
			btnAudioReset = new ImageButton();
			ImageLine6 = new ImageLine();
			pnlBottom = new System.Windows.Forms.Panel();
			btnOK = new RoundButton();
			btnCancel = new RoundButton();
			SuspendLayout();

			// Page buttons.
			TileButton[] tiles = { btnCrop, btnRotate, btnEffect, btnWaterMark, btnSubtitle, BtnAudio };
			System.Windows.Forms.TabPage[] pages = { tpCrop, tbRotate, tbEffect, tbWaterMark, tbSubtitle, tbAudio };
			string[] names = { "tpCrop", "tbRotate", "tabPageEffect", "tbWaterMark", "tbSubtitle", "TabPage_EditAudio" };
			for (int i = 0; i < tiles.Length; i++)
			{
				pages[i].Name = names[i];
				pages[i].BackColor = System.Drawing.Color.FromArgb(61, 57, 58);
				tiles[i].Tag = names[i];
				tiles[i].Bounds = new System.Drawing.Rectangle(10 + i * 110, 5, 100, 50);
			}
			btnCrop.IsSelected = true;
			pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
			pnlTop.Height = 60;
			pnlTop.Controls.AddRange(tiles);

			// Player and its play bar.
			picPlayer.BackColor = System.Drawing.Color.Black;
			picPlayer.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			picPlayer.Bounds = new System.Drawing.Rectangle(0, 0, 580, 390);
			tbProgressBar.Bounds = new System.Drawing.Rectangle(0, 394, 580, 23);
			tbProgressBar.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			btnPre.Bounds = new System.Drawing.Rectangle(10, 422, 32, 32);
			btnPlay.Bounds = new System.Drawing.Rectangle(46, 422, 32, 32);
			btnNext.Bounds = new System.Drawing.Rectangle(82, 422, 32, 32);
			btnPlayerVolume.Bounds = new System.Drawing.Rectangle(118, 424, 27, 27);
			lblTotalTime.Bounds = new System.Drawing.Rectangle(160, 430, 200, 18);
			foreach (System.Windows.Forms.Control c in new System.Windows.Forms.Control[] { btnPre, btnPlay, btnNext, btnPlayerVolume, lblTotalTime })
				c.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			pnlPlayer.Dock = System.Windows.Forms.DockStyle.Fill;
			pnlPlayer.Size = new System.Drawing.Size(580, 458);
			pnlPlayer.Controls.AddRange(new System.Windows.Forms.Control[] { picPlayer, tbProgressBar, btnPre, btnPlay, btnNext, btnPlayerVolume, lblTotalTime });

			// Crop page: the crop switch with its position and size boxes, the aspect ratio.
			chkCrop.Bounds = new System.Drawing.Rectangle(10, 10, 200, 26);
			lbCropLocation.Bounds = new System.Drawing.Rectangle(0, 0, 90, 20);
			udCropX.Bounds = new System.Drawing.Rectangle(90, 0, 80, 24);
			CustLabel2.Bounds = new System.Drawing.Rectangle(172, 0, 16, 20);
			CustLabel2.Text = ",";
			udCropY.Bounds = new System.Drawing.Rectangle(190, 0, 80, 24);
			lbCropSize.Bounds = new System.Drawing.Rectangle(0, 30, 90, 20);
			udCropW.Bounds = new System.Drawing.Rectangle(90, 30, 80, 24);
			CustLabel3.Bounds = new System.Drawing.Rectangle(172, 30, 16, 20);
			CustLabel3.Text = "x";
			udCropH.Bounds = new System.Drawing.Rectangle(190, 30, 80, 24);
			btnCropOK.Bounds = new System.Drawing.Rectangle(90, 60, 80, 26);
			btnCropOkReset.Bounds = new System.Drawing.Rectangle(190, 60, 80, 26);
			pnlCrop.Bounds = new System.Drawing.Rectangle(10, 44, 290, 90);
			pnlCrop.Visible = false;
			pnlCrop.Controls.AddRange(new System.Windows.Forms.Control[] { lbCropLocation, udCropX, CustLabel2, udCropY, lbCropSize, udCropW, CustLabel3, udCropH, btnCropOK, btnCropOkReset });
			lbAspectRatio.Bounds = new System.Drawing.Rectangle(10, 144, 120, 20);
			cmbAspectRatio.Bounds = new System.Drawing.Rectangle(130, 140, 160, 26);
			ImageLine1.Bounds = new System.Drawing.Rectangle(10, 180, 290, 2);
			btnCropReset.Bounds = new System.Drawing.Rectangle(10, 190, 100, 28);
			tpCrop.Controls.AddRange(new System.Windows.Forms.Control[] { chkCrop, pnlCrop, lbAspectRatio, cmbAspectRatio, ImageLine1, btnCropReset });

			// Rotate page.
			lbRotation.Bounds = new System.Drawing.Rectangle(10, 10, 280, 20);
			btnL90.Bounds = new System.Drawing.Rectangle(10, 40, 60, 60);
			btnR90.Bounds = new System.Drawing.Rectangle(80, 40, 60, 60);
			btnRotateH180.Bounds = new System.Drawing.Rectangle(150, 40, 60, 60);
			btnRotateV180.Bounds = new System.Drawing.Rectangle(220, 40, 60, 60);
			ImageLine2.Bounds = new System.Drawing.Rectangle(10, 110, 290, 2);
			btnRotateReset.Bounds = new System.Drawing.Rectangle(10, 120, 100, 28);
			tbRotate.Controls.AddRange(new System.Windows.Forms.Control[] { lbRotation, btnL90, btnR90, btnRotateH180, btnRotateV180, ImageLine2, btnRotateReset });

			// Effect page: speed -2000..2000 is 0.5x..2x (see Speed_ValueChanged); contrast,
			// brightness and saturation run -100..100 around 0.
			CustTrackBar[] effects = { tbSpeed, tbContrast, tbBrightness, tbSaturation };
			System.Windows.Forms.Label[] effectLabels = { lbSpeed, lbContrast, lbBrightness, lbSaturation };
			System.Windows.Forms.Label[] effectValues = { lbSpeedV, lbContrastV, lbBrightnessV, lbSaturationV };
			for (int i = 0; i < effects.Length; i++)
			{
				effectLabels[i].Bounds = new System.Drawing.Rectangle(10, 10 + i * 60, 200, 20);
				effects[i].Bounds = new System.Drawing.Rectangle(10, 32 + i * 60, 230, 24);
				effectValues[i].Bounds = new System.Drawing.Rectangle(245, 34 + i * 60, 60, 20);
				effects[i].MinValue = -100;
				effects[i].MaxValue = 100;
			}
			tbSpeed.MinValue = -2000;
			tbSpeed.MaxValue = 2000;
			ImageLine3.Bounds = new System.Drawing.Rectangle(10, 250, 290, 2);
			btneffectReset.Bounds = new System.Drawing.Rectangle(10, 260, 100, 28);
			tbEffect.Controls.AddRange(effectLabels);
			tbEffect.Controls.AddRange(effects);
			tbEffect.Controls.AddRange(effectValues);
			tbEffect.Controls.AddRange(new System.Windows.Forms.Control[] { ImageLine3, btneffectReset });

			// Watermark page: add image, add text, remove; the list; the transparency 0..100.
			btnWatermarkAddImage.Bounds = new System.Drawing.Rectangle(10, 10, 32, 32);
			btnWatermarkAddText.Bounds = new System.Drawing.Rectangle(46, 10, 32, 32);
			btnWatermarkRemove.Bounds = new System.Drawing.Rectangle(82, 10, 32, 32);
			btnWatermarkRemove.Enabled = false;
			flpWatermarkItems.Dock = System.Windows.Forms.DockStyle.Fill;
			flpWatermarkItems.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
			flpWatermarkItems.WrapContents = false;
			flpWatermarkItems.AutoScroll = true;
			pnlWaterMark.Bounds = new System.Drawing.Rectangle(10, 50, 290, 160);
			pnlWaterMark.Controls.Add(flpWatermarkItems);
			lbWaterMarkT.Bounds = new System.Drawing.Rectangle(10, 220, 200, 20);
			lbWaterMarkTV0.Bounds = new System.Drawing.Rectangle(10, 244, 30, 20);
			lbWaterMarkTV0.Text = "0";
			tbWaterMarkT.Bounds = new System.Drawing.Rectangle(40, 242, 200, 24);
			tbWaterMarkT.MinValue = 0;
			tbWaterMarkT.MaxValue = 100;
			lbWaterMarkTV.Bounds = new System.Drawing.Rectangle(245, 244, 40, 20);
			lbWaterMarkTV.Text = "100";
			ImageLine4.Bounds = new System.Drawing.Rectangle(10, 274, 290, 2);
			btnWaterMarkReset.Bounds = new System.Drawing.Rectangle(10, 284, 100, 28);
			tbWaterMark.Controls.AddRange(new System.Windows.Forms.Control[] { btnWatermarkAddImage, btnWatermarkAddText, btnWatermarkRemove, pnlWaterMark, lbWaterMarkT, lbWaterMarkTV0, tbWaterMarkT, lbWaterMarkTV, ImageLine4, btnWaterMarkReset });

			// Subtitle page: the file, font, charset and style; transparency 0..100; position.
			// The position buttons' Tags are their names (UpdateMarginV_ModeButtonStatus).
			lbSubtitle.Bounds = new System.Drawing.Rectangle(10, 10, 200, 20);
			txtSubtitle.Bounds = new System.Drawing.Rectangle(10, 32, 214, 24);
			btnSubtitlePath.Bounds = new System.Drawing.Rectangle(228, 30, 28, 28);
			btnSubtitleFont.Bounds = new System.Drawing.Rectangle(260, 30, 28, 28);
			btnSubtitleCharset.Bounds = new System.Drawing.Rectangle(10, 64, 120, 26);
			btnSubtitleSearch.Bounds = new System.Drawing.Rectangle(140, 64, 120, 26);
			cmbSubtitleStyle.Bounds = new System.Drawing.Rectangle(10, 98, 280, 26);
			lbSubtitleT.Bounds = new System.Drawing.Rectangle(10, 132, 200, 20);
			lbSubtitleTV0.Bounds = new System.Drawing.Rectangle(10, 156, 30, 20);
			lbSubtitleTV0.Text = "0";
			tbSubtitleT.Bounds = new System.Drawing.Rectangle(40, 154, 200, 24);
			tbSubtitleT.MinValue = 0;
			tbSubtitleT.MaxValue = 100;
			lbSubtitleTV.Bounds = new System.Drawing.Rectangle(245, 156, 40, 20);
			lbSubtitleTV.Text = "100";
			lbSubtitlePos.Bounds = new System.Drawing.Rectangle(10, 186, 200, 20);
			btnSubtitleTop.Bounds = new System.Drawing.Rectangle(10, 208, 90, 26);
			btnSubtitleMiddle.Bounds = new System.Drawing.Rectangle(104, 208, 90, 26);
			btnSubtitleBottom.Bounds = new System.Drawing.Rectangle(198, 208, 90, 26);
			btnSubtitleTop.Tag = nameof(btnSubtitleTop);
			btnSubtitleMiddle.Tag = nameof(btnSubtitleMiddle);
			btnSubtitleBottom.Tag = nameof(btnSubtitleBottom);
			lbSubTitlePV0.Bounds = new System.Drawing.Rectangle(10, 244, 30, 20);
			lbSubTitlePV0.Text = "0";
			tbSubtitleP.Bounds = new System.Drawing.Rectangle(40, 242, 200, 24);
			lbSubTitlePV.Bounds = new System.Drawing.Rectangle(245, 244, 40, 20);
			ImageLine5.Bounds = new System.Drawing.Rectangle(10, 274, 290, 2);
			btnSubtitleReset.Bounds = new System.Drawing.Rectangle(10, 284, 100, 28);
			tbSubtitle.Controls.AddRange(new System.Windows.Forms.Control[] { lbSubtitle, txtSubtitle, btnSubtitlePath, btnSubtitleFont, btnSubtitleCharset, btnSubtitleSearch, cmbSubtitleStyle, lbSubtitleT, lbSubtitleTV0, tbSubtitleT, lbSubtitleTV, lbSubtitlePos, btnSubtitleTop, btnSubtitleMiddle, btnSubtitleBottom, lbSubTitlePV0, tbSubtitleP, lbSubTitlePV, ImageLine5, btnSubtitleReset });

			// Audio page: volume 0..200 percent, the delay in milliseconds.
			lbVolume.Bounds = new System.Drawing.Rectangle(10, 10, 200, 20);
			tbVolume.Bounds = new System.Drawing.Rectangle(10, 32, 230, 24);
			tbVolume.MinValue = 0;
			tbVolume.MaxValue = 200;
			lbVolumeV.Bounds = new System.Drawing.Rectangle(245, 34, 60, 20);
			lbSynchronize.Bounds = new System.Drawing.Rectangle(10, 70, 200, 20);
			udTimeDelaySynchronize.Bounds = new System.Drawing.Rectangle(10, 92, 150, 24);
			udTimeDelaySynchronize.Increment = 100;
			ImageLine6.Bounds = new System.Drawing.Rectangle(10, 130, 290, 2);
			btnAudioReset.Bounds = new System.Drawing.Rectangle(10, 140, 100, 28);
			tbAudio.Controls.AddRange(new System.Windows.Forms.Control[] { lbVolume, tbVolume, lbVolumeV, lbSynchronize, udTimeDelaySynchronize, ImageLine6, btnAudioReset });

			TabControl.Dock = System.Windows.Forms.DockStyle.Fill;
			TabControl.Size = new System.Drawing.Size(320, 418);
			TabControl.TabPages.AddRange(pages);
			pnlTabControl.Dock = System.Windows.Forms.DockStyle.Right;
			pnlTabControl.Size = new System.Drawing.Size(320, 418);
			pnlTabControl.Controls.Add(TabControl);

			btnOK.Bounds = new System.Drawing.Rectangle(670, 10, 110, 30);
			btnCancel.Bounds = new System.Drawing.Rectangle(790, 10, 110, 30);
			btnOK.Anchor = btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			pnlBottom.Size = new System.Drawing.Size(916, 50);
			pnlBottom.Controls.AddRange(new System.Windows.Forms.Control[] { btnOK, btnCancel });

			// Buttons whose handlers the code holds.
			chkCrop.CheckedChanged += chkCrop_CheckedChanged;
			tpCrop.VisibleChanged += PrePlayer_MouseKeyState;
			btnCropReset.Click += BtnInitialize_Click;
			btnL90.Click += BtnRotateLeft_Click;
			btnR90.Click += BtnRotateRight_Click;
			btnRotateH180.Click += BtnHFlip_Click;
			btnRotateV180.Click += BtnVFlip_Click;
			btnRotateReset.Click += BtnInitializeProj_Click;
			btnWatermarkAddImage.Click += BtnFileReference_Click;
			btnWatermarkAddText.Click += BtnAddText_Click;
			btnWatermarkRemove.Click += BtnWaterMarkRemove_Click;
			btnWaterMarkReset.Click += (sender, e) => RestoreWatermarks();
			txtSubtitle.TextChanged += txtSubtitle_TextChanged;
			btnSubtitlePath.Click += OnBrowseSubtitleClick;
			btnSubtitleFont.Click += btnSubtitleFont_ButtonClick;
			btnSubtitleSearch.Click += btnSearchSubtitle_Click;
			btnSubtitleTop.Click += cmbSubtitlePosition_ItemClick;
			btnSubtitleMiddle.Click += cmbSubtitlePosition_ItemClick;
			btnSubtitleBottom.Click += cmbSubtitlePosition_ItemClick;
			btnSubtitleReset.Click += OnSubtitleClearClick;
			btnOK.Click += btnConvert_Click;
			btnCancel.Click += btnCancel_Click;

			ClientSize = new System.Drawing.Size(920, 560);
			Padding = new System.Windows.Forms.Padding(2, 32, 2, 0);
			Controls.Add(pnlPlayer);
			Controls.Add(pnlTabControl);
			Controls.Add(pnlTop);
			Controls.Add(pnlBottom);
			Name = "FormEdit";
			StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			ResumeLayout(false);
		}

		internal virtual TileButton btnCrop
		{
			get { return _btnCrop; }
			set { _btnCrop = value; }
		}
		internal virtual TileButton btnRotate
		{
			get { return _btnRotate; }
			set { _btnRotate = value; }
		}
		internal virtual TileButton btnEffect
		{
			get { return _btnEffect; }
			set { _btnEffect = value; }
		}
		internal virtual TileButton btnWaterMark
		{
			get { return _btnWaterMark; }
			set { _btnWaterMark = value; }
		}
		internal virtual TileButton btnSubtitle
		{
			get { return _btnSubtitle; }
			set { _btnSubtitle = value; }
		}
		internal virtual System.Windows.Forms.Panel pnlTop
		{
			get { return _pnlTop; }
			set { _pnlTop = value; }
		}
		internal virtual PicturePlayer picPlayer
		{
			get { return _picPlayer; }
			set { _picPlayer = value; }
		}
		internal virtual System.Windows.Forms.TabControl TabControl
		{
			get { return _TabControl; }
			set
			{
				_TabControl = value;
				if (_TabControl != null)
				{
					_TabControl.SelectedIndexChanged += TabControl_SelectedIndexChanged;
				}
			}
		}
		internal virtual System.Windows.Forms.TabPage tpCrop
		{
			get { return _tpCrop; }
			set { _tpCrop = value; }
		}
		internal virtual System.Windows.Forms.TabPage tbRotate
		{
			get { return _tbRotate; }
			set { _tbRotate = value; }
		}
		internal virtual System.Windows.Forms.Panel pnlCrop
		{
			get { return _pnlCrop; }
			set { _pnlCrop = value; }
		}
		internal virtual ImageCheckBox chkCrop
		{
			get { return _chkCrop; }
			set { _chkCrop = value; }
		}
		internal virtual CustLabel lbSynchronize
		{
			get { return _lbSynchronize; }
			set { _lbSynchronize = value; }
		}
		internal virtual TileButton BtnAudio
		{
			get { return _BtnAudio; }
			set { _BtnAudio = value; }
		}
		internal virtual System.Windows.Forms.TabPage tbEffect
		{
			get { return _tbEffect; }
			set { _tbEffect = value; }
		}
		internal virtual System.Windows.Forms.TabPage tbWaterMark
		{
			get { return _tbWaterMark; }
			set { _tbWaterMark = value; }
		}
		internal virtual System.Windows.Forms.TabPage tbSubtitle
		{
			get { return _tbSubtitle; }
			set { _tbSubtitle = value; }
		}
		internal virtual System.Windows.Forms.TabPage tbAudio
		{
			get { return _tbAudio; }
			set { _tbAudio = value; }
		}
		internal virtual System.Windows.Forms.Panel pnlBottom
		{
			get { return _pnlBottom; }
			set { _pnlBottom = value; }
		}
		internal virtual ImageButton btnRotateV180
		{
			get { return _btnRotateV180; }
			set { _btnRotateV180 = value; }
		}
		internal virtual ImageButton btnRotateH180
		{
			get { return _btnRotateH180; }
			set { _btnRotateH180 = value; }
		}
		internal virtual ImageButton btnR90
		{
			get { return _btnR90; }
			set { _btnR90 = value; }
		}
		internal virtual System.Windows.Forms.Label lbRotation
		{
			get { return _lbRotation; }
			set { _lbRotation = value; }
		}
		internal virtual ImageButton btnL90
		{
			get { return _btnL90; }
			set { _btnL90 = value; }
		}
		internal virtual ImageButton btnCropReset
		{
			get { return _btnCropReset; }
			set { _btnCropReset = value; }
		}
		internal virtual CustLabel lbCropSize
		{
			get { return _lbCropSize; }
			set { _lbCropSize = value; }
		}
		internal virtual CustLabel lbCropLocation
		{
			get { return _lbCropLocation; }
			set { _lbCropLocation = value; }
		}
		internal virtual System.Windows.Forms.Label CustLabel3
		{
			get { return _CustLabel3; }
			set { _CustLabel3 = value; }
		}
		internal virtual System.Windows.Forms.Label CustLabel2
		{
			get { return _CustLabel2; }
			set { _CustLabel2 = value; }
		}
		internal virtual UpDownBoxLong udCropH
		{
			get { return _udCropH; }
			set
			{
				_udCropH = value;
				if (_udCropH != null)
				{
					_udCropH.ValueChanged += udCrop_ValueChanged;
				}
			}
		}
		internal virtual UpDownBoxLong udCropW
		{
			get { return _udCropW; }
			set
			{
				_udCropW = value;
				if (_udCropW != null)
				{
					_udCropW.ValueChanged += udCrop_ValueChanged;
				}
			}
		}
		internal virtual UpDownBoxLong udCropY
		{
			get { return _udCropY; }
			set
			{
				_udCropY = value;
				if (_udCropY != null)
				{
					_udCropY.ValueChanged += udCrop_ValueChanged;
				}
			}
		}
		internal virtual UpDownBoxLong udCropX
		{
			get { return _udCropX; }
			set
			{
				_udCropX = value;
				if (_udCropX != null)
				{
					_udCropX.ValueChanged += udCrop_ValueChanged;
				}
			}
		}
		internal virtual ImageButton btnCropOK
		{
			get { return _btnCropOK; }
			set { _btnCropOK = value; }
		}
		internal virtual ImageButton btnCropOkReset
		{
			get { return _btnCropOkReset; }
			set { _btnCropOkReset = value; }
		}
		internal virtual CustLabel lbAspectRatio
		{
			get { return _lbAspectRatio; }
			set { _lbAspectRatio = value; }
		}
		internal virtual UpDownBoxTimeDelay udTimeDelaySynchronize
		{
			get { return _udTimeDelaySynchronize; }
			set { _udTimeDelaySynchronize = value; }
		}
		internal virtual RoundDropDownList cmbAspectRatio
		{
			get { return _cmbAspectRatio; }
			set { _cmbAspectRatio = value; }
		}
		internal virtual System.Windows.Forms.Panel pnlTabControl
		{
			get { return _pnlTabControl; }
			set { _pnlTabControl = value; }
		}
		internal virtual CustTrackBar tbSpeed
		{
			get { return _tbSpeed; }
			set { _tbSpeed = value; }
		}
		internal virtual CustLabel lbSpeed
		{
			get { return _lbSpeed; }
			set { _lbSpeed = value; }
		}
		internal virtual CustTrackBar tbContrast
		{
			get { return _tbContrast; }
			set { _tbContrast = value; }
		}
		internal virtual CustTrackBar tbBrightness
		{
			get { return _tbBrightness; }
			set { _tbBrightness = value; }
		}
		internal virtual CustTrackBar tbSaturation
		{
			get { return _tbSaturation; }
			set { _tbSaturation = value; }
		}
		internal virtual System.Windows.Forms.Label lbSpeedV
		{
			get { return _lbSpeedV; }
			set { _lbSpeedV = value; }
		}
		internal virtual CustLabel lbSaturation
		{
			get { return _lbSaturation; }
			set { _lbSaturation = value; }
		}
		internal virtual CustLabel lbBrightness
		{
			get { return _lbBrightness; }
			set { _lbBrightness = value; }
		}
		internal virtual CustLabel lbContrast
		{
			get { return _lbContrast; }
			set { _lbContrast = value; }
		}
		internal virtual System.Windows.Forms.Label lbSaturationV
		{
			get { return _lbSaturationV; }
			set { _lbSaturationV = value; }
		}
		internal virtual System.Windows.Forms.Label lbBrightnessV
		{
			get { return _lbBrightnessV; }
			set { _lbBrightnessV = value; }
		}
		internal virtual System.Windows.Forms.Label lbContrastV
		{
			get { return _lbContrastV; }
			set { _lbContrastV = value; }
		}
		internal virtual ImageButton btneffectReset
		{
			get { return _btneffectReset; }
			set { _btneffectReset = value; }
		}
		internal virtual System.Windows.Forms.Label lbVolumeV
		{
			get { return _lbVolumeV; }
			set { _lbVolumeV = value; }
		}
		internal virtual CustTrackBar tbVolume
		{
			get { return _tbVolume; }
			set { _tbVolume = value; }
		}
		internal virtual CustLabel lbVolume
		{
			get { return _lbVolume; }
			set { _lbVolume = value; }
		}
		internal virtual ImageButton btnAudioReset
		{
			get { return _btnAudioReset; }
			set { _btnAudioReset = value; }
		}
		internal virtual ImageButton btnRotateReset
		{
			get { return _btnRotateReset; }
			set { _btnRotateReset = value; }
		}
		internal virtual ImageButton btnWaterMarkReset
		{
			get { return _btnWaterMarkReset; }
			set { _btnWaterMarkReset = value; }
		}
		internal virtual ImageButton btnSubtitleReset
		{
			get { return _btnSubtitleReset; }
			set { _btnSubtitleReset = value; }
		}
		internal virtual RoundButton btnCancel
		{
			get { return _btnCancel; }
			set { _btnCancel = value; }
		}
		internal virtual RoundButton btnOK
		{
			get { return _btnOK; }
			set { _btnOK = value; }
		}
		internal virtual System.Windows.Forms.Panel pnlPlayer
		{
			get { return _pnlPlayer; }
			set { _pnlPlayer = value; }
		}
		internal virtual ImageVolumeButton btnPlayerVolume
		{
			get { return _btnPlayerVolume; }
			private set { _btnPlayerVolume = value; }
		}
		internal virtual CustTrackBar tbProgressBar
		{
			get { return _tbProgressBar; }
			set { _tbProgressBar = value; }
		}
		internal virtual ImageCheckBox btnPlay
		{
			get { return _btnPlay; }
			private set { _btnPlay = value; }
		}
		internal virtual ImageButtonEx btnPre
		{
			get { return _btnPre; }
			private set { _btnPre = value; }
		}
		internal virtual ImageButtonEx btnNext
		{
			get { return _btnNext; }
			private set { _btnNext = value; }
		}
		internal virtual System.Windows.Forms.Label lblTotalTime
		{
			get { return _lblTotalTime; }
			set { _lblTotalTime = value; }
		}
		internal virtual CustLabel lbSubtitle
		{
			get { return _lbSubtitle; }
			set { _lbSubtitle = value; }
		}
		internal virtual TextBoxEx txtSubtitle
		{
			get { return _txtSubtitle; }
			set { _txtSubtitle = value; }
		}
		internal virtual ImageButton btnSubtitleFont
		{
			get { return _btnSubtitleFont; }
			set { _btnSubtitleFont = value; }
		}
		internal virtual ImageButton btnSubtitlePath
		{
			get { return _btnSubtitlePath; }
			set { _btnSubtitlePath = value; }
		}
		internal virtual ImageButton btnSubtitleCharset
		{
			get { return _btnSubtitleCharset; }
			set { _btnSubtitleCharset = value; }
		}
		internal virtual ImageButton btnSubtitleSearch
		{
			get { return _btnSubtitleSearch; }
			set { _btnSubtitleSearch = value; }
		}
		internal virtual System.Windows.Forms.Label lbSubTitlePV0
		{
			get { return _lbSubTitlePV0; }
			set { _lbSubTitlePV0 = value; }
		}
		internal virtual System.Windows.Forms.Label lbSubTitlePV
		{
			get { return _lbSubTitlePV; }
			set { _lbSubTitlePV = value; }
		}
		internal virtual System.Windows.Forms.Label lbSubtitleTV0
		{
			get { return _lbSubtitleTV0; }
			set { _lbSubtitleTV0 = value; }
		}
		internal virtual System.Windows.Forms.Label lbSubtitleTV
		{
			get { return _lbSubtitleTV; }
			set { _lbSubtitleTV = value; }
		}
		internal virtual CustTrackBar tbSubtitleP
		{
			get { return _tbSubtitleP; }
			set
			{
				_tbSubtitleP = value;
				if (_tbSubtitleP != null)
				{
					_tbSubtitleP.ValueChanged += tbSubtitleP_ValueChanged;
				}
			}
		}
		internal virtual CustTrackBar tbSubtitleT
		{
			get { return _tbSubtitleT; }
			set { _tbSubtitleT = value; }
		}
		internal virtual CustLabel lbSubtitlePos
		{
			get { return _lbSubtitlePos; }
			set { _lbSubtitlePos = value; }
		}
		internal virtual CustLabel lbSubtitleT
		{
			get { return _lbSubtitleT; }
			set { _lbSubtitleT = value; }
		}
		internal virtual ImageButton btnSubtitleTop
		{
			get { return _btnSubtitleTop; }
			set { _btnSubtitleTop = value; }
		}
		internal virtual ImageButton btnSubtitleMiddle
		{
			get { return _btnSubtitleMiddle; }
			set { _btnSubtitleMiddle = value; }
		}
		internal virtual ImageButton btnSubtitleBottom
		{
			get { return _btnSubtitleBottom; }
			set { _btnSubtitleBottom = value; }
		}
		internal virtual ImageLine ImageLine1
		{
			get { return _ImageLine1; }
			set { _ImageLine1 = value; }
		}
		internal virtual ImageLine ImageLine3
		{
			get { return _ImageLine3; }
			set { _ImageLine3 = value; }
		}
		internal virtual ImageLine ImageLine2
		{
			get { return _ImageLine2; }
			set { _ImageLine2 = value; }
		}
		internal virtual ImageLine ImageLine5
		{
			get { return _ImageLine5; }
			set { _ImageLine5 = value; }
		}
		internal virtual ImageLine ImageLine4
		{
			get { return _ImageLine4; }
			set { _ImageLine4 = value; }
		}
		internal virtual ImageComboBoxSubtitleStyles cmbSubtitleStyle
		{
			get { return _cmbSubtitleStyle; }
			set { _cmbSubtitleStyle = value; }
		}
		internal virtual ImageLine ImageLine6
		{
			get { return _ImageLine6; }
			set { _ImageLine6 = value; }
		}
		internal virtual CustLabel lbWaterMarkT
		{
			get { return _lbWaterMarkT; }
			set { _lbWaterMarkT = value; }
		}
		internal virtual System.Windows.Forms.Label lbWaterMarkTV0
		{
			get { return _lbWaterMarkTV0; }
			set { _lbWaterMarkTV0 = value; }
		}
		internal virtual System.Windows.Forms.Label lbWaterMarkTV
		{
			get { return _lbWaterMarkTV; }
			set { _lbWaterMarkTV = value; }
		}
		internal virtual CustTrackBar tbWaterMarkT
		{
			get { return _tbWaterMarkT; }
			set { _tbWaterMarkT = value; }
		}
		internal virtual ImageButton btnWatermarkAddImage
		{
			get { return _btnWatermarkAddImage; }
			set { _btnWatermarkAddImage = value; }
		}
		internal virtual ImageButton btnWatermarkRemove
		{
			get { return _btnWatermarkRemove; }
			set { _btnWatermarkRemove = value; }
		}
		internal virtual ImageButton btnWatermarkAddText
		{
			get { return _btnWatermarkAddText; }
			set { _btnWatermarkAddText = value; }
		}
		internal virtual System.Windows.Forms.Panel pnlWaterMark
		{
			get { return _pnlWaterMark; }
			set { _pnlWaterMark = value; }
		}
		internal virtual System.Windows.Forms.ToolTip ToolTip1
		{
			get { return _ToolTip1; }
			set { _ToolTip1 = value; }
		}
	}
}
