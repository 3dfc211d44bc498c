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
			H6VFngNOx8.DataSource = ConvertTask.WatermarksSource;
			ConvertTask.WatermarksSource.CurrentChanged += OnWatermarkPositionChanged;
			H6VFngNOx8.CurrentItemChanged += WaterMarkEnabled;
			H6VFngNOx8.PositionChanged += OnSourcePositionChanged;
			H6VFngNOx8.ListChanged += OnWatermarksListChanged;
			H6VFngNOx8.CurrentChanged += bsWatermark_CurrentChanged;
			tbWaterMarkT.CustomScrollChange += OnTransparencyChanged;
			tbSubtitleT.CustomScrollChange += cmbSubtitleStyle_SelectItemChanged;
		}
	}
}
