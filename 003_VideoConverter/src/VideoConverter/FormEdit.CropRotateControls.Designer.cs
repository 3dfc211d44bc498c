using Microsoft.VisualBasic;
using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VideoConverter.Controls;
using VideoConverter.Controls.Custom;

namespace VideoConverter
{
	public partial class FormEdit : global::VideoConverter.FormSkinFramePop
	{
		internal virtual global::VideoConverter.TileButton btnCrop
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._btnCrop;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._btnCrop = value;
			}
		}
		internal virtual global::VideoConverter.TileButton btnRotate
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._btnRotate;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._btnRotate = value;
			}
		}
		internal virtual global::VideoConverter.TileButton btnEffect
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._btnEffect;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._btnEffect = value;
			}
		}
		internal virtual global::VideoConverter.TileButton btnWaterMark
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._btnWaterMark;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._btnWaterMark = value;
			}
		}
		internal virtual global::VideoConverter.TileButton btnSubtitle
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._btnSubtitle;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._btnSubtitle = value;
			}
		}
		internal virtual global::System.Windows.Forms.Panel pnlTop
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._pnlTop;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._pnlTop = value;
			}
		}
		internal virtual global::VideoConverter.PicturePlayer picPlayer
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._picPlayer;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._picPlayer = value;
			}
		}
		internal virtual global::System.Windows.Forms.TabControl TabControl
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._TabControl;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._TabControl = value;
			}
		}
		internal virtual global::System.Windows.Forms.TabPage tpCrop
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._tpCrop;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._tpCrop = value;
			}
		}
		internal virtual global::System.Windows.Forms.TabPage tbRotate
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._tbRotate;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._tbRotate = value;
			}
		}
		internal virtual global::System.Windows.Forms.Panel pnlCrop
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._pnlCrop;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._pnlCrop = value;
			}
		}
		internal virtual global::VideoConverter.Controls.ImageCheckBox chkCrop
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._chkCrop;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				EventHandler value2 = new EventHandler(this.chkCrop_CheckedChanged);
				ImageCheckBox chkCrop = this._chkCrop;
				if (chkCrop != null)
				{
					chkCrop.CheckedChanged -= value2;
				}
				this._chkCrop = value;
				chkCrop = this._chkCrop;
				if (chkCrop != null)
				{
					chkCrop.CheckedChanged += value2;
				}
			}
		}
		internal virtual global::System.Windows.Forms.Label lbSynchronize
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._lbSynchronize;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._lbSynchronize = value;
			}
		}
		internal virtual global::VideoConverter.TileButton BtnAudio
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._BtnAudio;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._BtnAudio = value;
			}
		}
		internal virtual global::System.Windows.Forms.TabPage tbEffect
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._tbEffect;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._tbEffect = value;
			}
		}
		internal virtual global::System.Windows.Forms.TabPage tbWaterMark
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._tbWaterMark;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._tbWaterMark = value;
			}
		}
		internal virtual global::System.Windows.Forms.TabPage tbSubtitle
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._tbSubtitle;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._tbSubtitle = value;
			}
		}
		internal virtual global::System.Windows.Forms.TabPage tbAudio
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._tbAudio;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._tbAudio = value;
			}
		}
		internal virtual global::System.Windows.Forms.Panel pnlBottom
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._pnlBottom;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._pnlBottom = value;
			}
		}
		internal virtual global::VideoConverter.Controls.ImageButton btnRotateV180
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._btnRotateV180;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				EventHandler value2 = new EventHandler(this.btnRotateV180_Click);
				ImageButton btnRotateV = this._btnRotateV180;
				if (btnRotateV != null)
				{
					btnRotateV.Click -= value2;
				}
				this._btnRotateV180 = value;
				btnRotateV = this._btnRotateV180;
				if (btnRotateV != null)
				{
					btnRotateV.Click += value2;
				}
			}
		}
		internal virtual global::VideoConverter.Controls.ImageButton btnRotateH180
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._btnRotateH180;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				EventHandler value2 = new EventHandler(this.btnRotateH180_Click);
				ImageButton btnRotateH = this._btnRotateH180;
				if (btnRotateH != null)
				{
					btnRotateH.Click -= value2;
				}
				this._btnRotateH180 = value;
				btnRotateH = this._btnRotateH180;
				if (btnRotateH != null)
				{
					btnRotateH.Click += value2;
				}
			}
		}
		internal virtual global::VideoConverter.Controls.ImageButton btnR90
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._btnR90;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				EventHandler value2 = new EventHandler(this.btnR90_Click);
				ImageButton btnR = this._btnR90;
				if (btnR != null)
				{
					btnR.Click -= value2;
				}
				this._btnR90 = value;
				btnR = this._btnR90;
				if (btnR != null)
				{
					btnR.Click += value2;
				}
			}
		}
		internal virtual global::System.Windows.Forms.Label lbRotation
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._lbRotation;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._lbRotation = value;
			}
		}
		internal virtual global::VideoConverter.Controls.ImageButton btnL90
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._btnL90;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				EventHandler value2 = new EventHandler(this.btnL90_Click);
				ImageButton btnL = this._btnL90;
				if (btnL != null)
				{
					btnL.Click -= value2;
				}
				this._btnL90 = value;
				btnL = this._btnL90;
				if (btnL != null)
				{
					btnL.Click += value2;
				}
			}
		}
		internal virtual global::VideoConverter.Controls.ImageButton btnCropReset
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._btnCropReset;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				EventHandler value2 = new EventHandler(this.btnCropReset_Click);
				ImageButton btnCropReset = this._btnCropReset;
				if (btnCropReset != null)
				{
					btnCropReset.Click -= value2;
				}
				this._btnCropReset = value;
				btnCropReset = this._btnCropReset;
				if (btnCropReset != null)
				{
					btnCropReset.Click += value2;
				}
			}
		}
		internal virtual global::System.Windows.Forms.Label lbCropSize
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._lbCropSize;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._lbCropSize = value;
			}
		}
		internal virtual global::System.Windows.Forms.Label lbCropLocation
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._lbCropLocation;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._lbCropLocation = value;
			}
		}
		internal virtual global::System.Windows.Forms.Label CustLabel3
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._CustLabel3;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._CustLabel3 = value;
			}
		}
		internal virtual global::System.Windows.Forms.Label CustLabel2
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._CustLabel2;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._CustLabel2 = value;
			}
		}
		internal virtual global::VideoConverter.Controls.Custom.UpDownBoxLong udCropH
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._udCropH;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._udCropH = value;
			}
		}
		internal virtual global::VideoConverter.Controls.Custom.UpDownBoxLong udCropW
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._udCropW;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._udCropW = value;
			}
		}
		internal virtual global::VideoConverter.Controls.Custom.UpDownBoxLong udCropY
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._udCropY;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._udCropY = value;
			}
		}
		internal virtual global::VideoConverter.Controls.Custom.UpDownBoxLong udCropX
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._udCropX;
			}
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
				this._udCropX = value;
			}
		}
	}
}
