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
		private System.Windows.Forms.Label _lbSynchronize;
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
		private System.Windows.Forms.Label _lbCropSize;
		private System.Windows.Forms.Label _lbCropLocation;
		private System.Windows.Forms.Label _CustLabel3;
		private System.Windows.Forms.Label _CustLabel2;
		private UpDownBoxLong _udCropH;
		private UpDownBoxLong _udCropW;
		private UpDownBoxLong _udCropY;
		private UpDownBoxLong _udCropX;
		private ImageButton _btnCropOK;
		private ImageButton _btnCropOkReset;
		private System.Windows.Forms.Label _lbAspectRatio;
		private UpDownBoxTimeDelay _udTimeDelaySynchronize;
		private RoundDropDownList _cmbAspectRatio;
		private System.Windows.Forms.Panel _pnlTabControl;
		private CustTrackBar _tbSpeed;
		private System.Windows.Forms.Label _lbSpeed;
		private CustTrackBar _tbContrast;
		private CustTrackBar _tbBrightness;
		private CustTrackBar _tbSaturation;
		private System.Windows.Forms.Label _lbSpeedV;
		private System.Windows.Forms.Label _lbSaturation;
		private System.Windows.Forms.Label _lbBrightness;
		private System.Windows.Forms.Label _lbContrast;
		private System.Windows.Forms.Label _lbSaturationV;
		private System.Windows.Forms.Label _lbBrightnessV;
		private System.Windows.Forms.Label _lbContrastV;
		private ImageButton _btneffectReset;
		private System.Windows.Forms.Label _lbVolumeV;
		private CustTrackBar _tbVolume;
		private System.Windows.Forms.Label _lbVolume;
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
		private System.Windows.Forms.Label _lbSubtitle;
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
		private System.Windows.Forms.Label _lbSubtitlePos;
		private System.Windows.Forms.Label _lbSubtitleT;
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
		private System.Windows.Forms.Label _lbWaterMarkT;
		private System.Windows.Forms.Label _lbWaterMarkTV0;
		private System.Windows.Forms.Label _lbWaterMarkTV;
		private CustTrackBar _tbWaterMarkT;
		private ImageButton _btnWatermarkAddImage;
		private ImageButton _btnWatermarkRemove;
		private ImageButton _btnWatermarkAddText;
		private System.Windows.Forms.Panel _pnlWaterMark;
		private System.Windows.Forms.ToolTip _ToolTip1;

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
		internal virtual System.Windows.Forms.Label lbSynchronize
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
		internal virtual System.Windows.Forms.Label lbCropSize
		{
			get { return _lbCropSize; }
			set { _lbCropSize = value; }
		}
		internal virtual System.Windows.Forms.Label lbCropLocation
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
					_udCropH.TextChanged += udCropH_TextChanged;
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
					_udCropW.TextChanged += udCropW_TextChanged;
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
					_udCropY.TextChanged += udCropY_TextChanged;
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
					_udCropX.TextChanged += udCropX_TextChanged;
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
		internal virtual System.Windows.Forms.Label lbAspectRatio
		{
			get { return _lbAspectRatio; }
			set { _lbAspectRatio = value; }
		}
		internal virtual UpDownBoxTimeDelay udTimeDelaySynchronize
		{
			get { return _udTimeDelaySynchronize; }
			set
			{
				_udTimeDelaySynchronize = value;
				if (_udTimeDelaySynchronize != null)
				{
					_udTimeDelaySynchronize.TextChanged += udTimeDelaySynchronize_TextChanged;
				}
			}
		}
		internal virtual RoundDropDownList cmbAspectRatio
		{
			get { return _cmbAspectRatio; }
			set
			{
				_cmbAspectRatio = value;
				if (_cmbAspectRatio != null)
				{
					_cmbAspectRatio.SelectedIndexChanged += cmbAspectRatio_SelectedIndexChanged;
				}
			}
		}
		internal virtual System.Windows.Forms.Panel pnlTabControl
		{
			get { return _pnlTabControl; }
			set { _pnlTabControl = value; }
		}
		internal virtual CustTrackBar tbSpeed
		{
			get { return _tbSpeed; }
			set
			{
				_tbSpeed = value;
				if (_tbSpeed != null)
				{
					_tbSpeed.ValueChanged += tbSpeed_ValueChanged;
				}
			}
		}
		internal virtual System.Windows.Forms.Label lbSpeed
		{
			get { return _lbSpeed; }
			set { _lbSpeed = value; }
		}
		internal virtual CustTrackBar tbContrast
		{
			get { return _tbContrast; }
			set
			{
				_tbContrast = value;
				if (_tbContrast != null)
				{
					_tbContrast.ValueChanged += tbContrast_ValueChanged;
				}
			}
		}
		internal virtual CustTrackBar tbBrightness
		{
			get { return _tbBrightness; }
			set
			{
				_tbBrightness = value;
				if (_tbBrightness != null)
				{
					_tbBrightness.ValueChanged += tbBrightness_ValueChanged;
				}
			}
		}
		internal virtual CustTrackBar tbSaturation
		{
			get { return _tbSaturation; }
			set
			{
				_tbSaturation = value;
				if (_tbSaturation != null)
				{
					_tbSaturation.ValueChanged += tbSaturation_ValueChanged;
				}
			}
		}
		internal virtual System.Windows.Forms.Label lbSpeedV
		{
			get { return _lbSpeedV; }
			set { _lbSpeedV = value; }
		}
		internal virtual System.Windows.Forms.Label lbSaturation
		{
			get { return _lbSaturation; }
			set { _lbSaturation = value; }
		}
		internal virtual System.Windows.Forms.Label lbBrightness
		{
			get { return _lbBrightness; }
			set { _lbBrightness = value; }
		}
		internal virtual System.Windows.Forms.Label lbContrast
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
			set
			{
				_tbVolume = value;
				if (_tbVolume != null)
				{
					_tbVolume.ValueChanged += tbVolume_ValueChanged;
				}
			}
		}
		internal virtual System.Windows.Forms.Label lbVolume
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
			set
			{
				_tbProgressBar = value;
				if (_tbProgressBar != null)
				{
					_tbProgressBar.ValueChanged += tbProgressBar_ValueChanged;
				}
			}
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
		internal virtual System.Windows.Forms.Label lbSubtitle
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
			set
			{
				_tbSubtitleT = value;
				if (_tbSubtitleT != null)
				{
					_tbSubtitleT.ValueChanged += tbSubtitleT_ValueChanged;
				}
			}
		}
		internal virtual System.Windows.Forms.Label lbSubtitlePos
		{
			get { return _lbSubtitlePos; }
			set { _lbSubtitlePos = value; }
		}
		internal virtual System.Windows.Forms.Label lbSubtitleT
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
		internal virtual System.Windows.Forms.Label lbWaterMarkT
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
			set
			{
				_tbWaterMarkT = value;
				if (_tbWaterMarkT != null)
				{
					_tbWaterMarkT.ValueChanged += tbWaterMarkT_ValueChanged;
				}
			}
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
