using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VideoConverter.Controls;
using VideoConverter.Controls.Custom;
using VideoConverter.ProfileManager;
using VideoConverter.Properties;

namespace VideoConverter
{
	public partial class FormEdit : FormSkinFramePop
	{
		private AssemConverter.Media.FFMpeg.ConvertTask FFMpegConvertTask { get; set; }
		
		public string TabPageSelected { get; set; }
		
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
			udTimeDelaySynchronize.ValueChanged += TimeDelaySynchronize_ValueChanged;
			tbSpeed.CustomScrollChange += Speed_ValueChanged;
			tbContrast.CustomScrollChange += Contrast_ValueChanged;
			tbBrightness.CustomScrollChange += Brightness_ValueChanged;
			tbSaturation.CustomScrollChange += Saturation_ValueChanged;
			tbVolume.CustomScrollChange += Volume_ValueChanged;
			bsWatermark.DataSource = ConvertTask.WatermarksSource;
			ConvertTask.WatermarksSource.CurrentChanged += OnWatermarkPositionChanged;
			bsWatermark.CurrentItemChanged += WaterMarkEnabled;
			bsWatermark.PositionChanged += OnSourcePositionChanged;
			bsWatermark.ListChanged += OnWatermarksListChanged;
			bsWatermark.CurrentChanged += bsWatermark_CurrentChanged;
			tbWaterMarkT.CustomScrollChange += OnTransparencyChanged;
			tbSubtitleT.CustomScrollChange += cmbSubtitleStyle_SelectItemChanged;
		}
	}
}
