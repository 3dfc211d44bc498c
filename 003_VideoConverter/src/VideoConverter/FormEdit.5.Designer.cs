using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VideoConverter.Controls;
using Framework;
using Main;
using VideoConverter.Controls.AudioAlbum;
using VideoConverter.Controls.Custom;
using VideoConverter.Controls.ProfileAlbum;
using VideoConverter.Controls.SplitAlbum;
using VideoConverter.Controls.WatermarksAlbum;
using Framework.AppBase.Controls.Dialogs;
using VideoConverter.FormColorAdjust;
using VideoConverter.FormTXTSubtitle.Model;
using VideoConverter.Log;
using VideoConverter.ProfileManager;
using VideoConverter.Properties;
using VideoConverter.TaskManager;

namespace VideoConverter
{
	public partial class FormEdit : FormSkinFramePop
	{
		internal virtual Controls.ImageLine ImageLine1
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return REAFaUecS9;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				REAFaUecS9 = value;
			}
		}
		
		internal virtual Controls.ImageLine ImageLine3
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return rMiF4xT72r;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				rMiF4xT72r = value;
			}
		}

		internal virtual Controls.ImageLine ImageLine2
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return jfaFls4Iju;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				jfaFls4Iju = value;
			}
		}
		internal virtual Controls.ImageLine ImageLine5
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return wn8FCcrvMx;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				wn8FCcrvMx = value;
			}
		}

		internal virtual Controls.ImageLine ImageLine4
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return YEXFBLfBs0;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				YEXFBLfBs0 = value;
			}
		}

		internal virtual Controls.ImageComboBoxSubtitleStyles cmbSubtitleStyle
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return WGSFXiKmQa;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				WGSFXiKmQa = value;
			}
		}
		internal virtual Controls.ImageLine ImageLine6
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return eCxFDjYyqu;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				eCxFDjYyqu = value;
			}
		}

		internal virtual Label lbWaterMarkT
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return VXMFUfyhKf;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				VXMFUfyhKf = value;
			}
		}

		internal virtual Label lbWaterMarkTV0
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return q9HFig1lDp;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				q9HFig1lDp = value;
			}
		}

		internal virtual Label lbWaterMarkTV
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return gvbFVVL4Oe;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				gvbFVVL4Oe = value;
			}
		}

		internal virtual CustTrackBar tbWaterMarkT
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return m5oFofkFgc;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				m5oFofkFgc = value;
			}
		}

		internal virtual ImageButton btnWatermarkAddImage
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return BOkF3cLBKj;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnWatermarkAddImage_Click;
				if (BOkF3cLBKj != null)
				{
					BOkF3cLBKj.Click -= handler;
				}

				BOkF3cLBKj = value;
				if (BOkF3cLBKj != null)
				{
					BOkF3cLBKj.Click += handler;
				}
			}
		}

		internal virtual ImageButton btnWatermarkRemove
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return LGsFFKGUJf;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnWatermarkRemove_Click;
				if (LGsFFKGUJf != null)
				{
					LGsFFKGUJf.Click -= handler;
				}

				LGsFFKGUJf = value;
				if (LGsFFKGUJf != null)
				{
					LGsFFKGUJf.Click += handler;
				}
			}
		}
		internal virtual ImageButton btnWatermarkAddText
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return zSaF5pD1ht;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnWatermarkAddText_Click;
				if (zSaF5pD1ht != null)
				{
					zSaF5pD1ht.Click -= handler;
				}

				zSaF5pD1ht = value;

				if (zSaF5pD1ht != null)
				{
					zSaF5pD1ht.Click += handler;
				}
			}
		}
		

		internal virtual Panel pnlWaterMark
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return qbtFQI4PNl;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				qbtFQI4PNl = value;
			}
		}

		internal virtual ToolTip ToolTip1
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return evMFfod1R7;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				evMFfod1R7 = value;
			}
		}
		
		public TaskItem ConvertTask
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return UJfFKPmsmd;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				UJfFKPmsmd = value;
			}
		}
		
		private AssemConverter.Media.FFMpeg.ConvertTask FFMpegConvertTask
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return YX2FJU4JDb;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				YX2FJU4JDb = value;
			}
		}
		
		public string TabPageSelected
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return UouFtwLxxA;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				UouFtwLxxA = value;
			}
		}
		
		private VideoConverter.ProfileManager.Profile OutProfile
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				if (ConvertTask == null)
				{
					return null;
				}
				return ConvertTask.OutProfile;
			}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AttachEventHandlers()
		{
			btnCrop.Click += ShowTabPage;
			btnRotate.Click += ShowTabPage;
			btnEffect.Click += ShowTabPage;
			btnWaterMark.Click += ShowTabPage;
			btnSubtitle.Click += ShowTabPage;
			BtnAudio.Click += ShowTabPage;
			cmbAspectRatio.ComboBox.SelectedIndexChanged += cmbAspectRatio_SelectedIndexChanged;
			udTimeDelaySynchronize.ValueChanged += udTimeDelaySynchronize_ValueChanged;
			tbSpeed.CustomScrollChange += tbSpeed_CustomScrollChange;
			tbContrast.CustomScrollChange += tbContrast_CustomScrollChange;
			tbBrightness.CustomScrollChange += tbBrightness_CustomScrollChange;
			tbSaturation.CustomScrollChange += tbSaturation_CustomScrollChange;
			tbVolume.CustomScrollChange += tbVolume_CustomScrollChange;
			tpCrop.CustomScrollChange += tbCrop_CustomScrollChange;
			H6VFngNOx8.DataSource = ConvertTask.WatermarksSource;
			ConvertTask.WatermarksSource.CurrentChanged += WatermarksSource_CurrentChanged;
			H6VFngNOx8.CurrentItemChanged += WatermarksBinding_CurrentItemChanged;
			H6VFngNOx8.PositionChanged += WatermarksBinding_PositionChanged;
			H6VFngNOx8.ListChanged += WatermarksBinding_ListChanged;
			H6VFngNOx8.CurrentChanged += WatermarksBinding_CurrentChanged;
			tbWaterMarkT.CustomScrollChange += tbWaterMarkT_CustomScrollChange;
			tbWaterMark.CustomScrollChange += tbWaterMark_CustomScrollChange;
			tbSubtitleT.CustomScrollChange += tbSubtitleT_CustomScrollChange;
		}
	}
}
