using System;
using System.Collections.Concurrent;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using AssemConverter.Media.FFMpeg;
using Framework;
using Microsoft.CSharp.RuntimeBinder;
using VideoConverter.Controls;
using VideoConverter.ProfileManager;

namespace VideoConverter
{
	public partial class FormEdit : FormSkinFramePop
	{
		#region Event Handlers
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		void cmbAspectRatio_SelectedIndexChanged(object a, System.EventArgs e)
		{
			ComboBox tCmb = cmbAspectRatio.ComboBox;
			if(tCmb.SelectedIndex == -1)
				return;
			
			string selectedItem = tCmb.SelectedItem.ToString();
			chkCrop.Checked = false;
			
			var task = FFMpegConvertTask;
			if(object.ReferenceEquals(task, null))
				return;
			
			var profile = OutProfile;
			ProfileVideo videoProfile = profile != null ? profile.Presets[0].Video : null;
			if(videoProfile != null) {
				int parsed;
				bool rotated = task.in_rotate == RotateFlipType.Rotate90FlipNone || task.in_rotate == RotateFlipType.Rotate270FlipNone;
				task.out_reso_w = int.TryParse(videoProfile.Width, NumberStyles.Any, CultureInfo.InvariantCulture, out parsed) ? parsed : (rotated ? task.in_reso_h : task.in_reso_w);
				task.out_reso_h = int.TryParse(videoProfile.Height, NumberStyles.Any, CultureInfo.InvariantCulture, out parsed) ? parsed : (rotated ? task.in_reso_w : task.in_reso_h);
				
				if((string.IsNullOrEmpty(videoProfile.Width) || string.IsNullOrEmpty(videoProfile.Height)) && task.in_display_aspect_ratio > 0d) {
					int resoH = task.in_reso_h;
					int resoW = (int)Math.Round(task.in_reso_h * task.in_display_aspect_ratio);
					if(resoW < task.in_reso_w) {
						resoW = task.in_reso_w;
						resoH = (int)Math.Round(resoW / task.in_display_aspect_ratio);
					}
					
					if(Math.Abs(resoW - task.in_reso_w) > 20 || Math.Abs(resoH - task.in_reso_h) > 20) {
						task.out_reso_h = resoH;
						task.out_reso_w = resoW;
					}
				}
			}
			
			task.aspect_ratio = null;
			isCropOriginal = false;
			isCrop = false;
			
			string text = selectedItem.Trim();
			if(string.Equals("Keep", text, StringComparison.OrdinalIgnoreCase)) {
				isCropOriginal = true;
				Rectangle cr = task.crop_rect;
				if(cr.Width > 0 && cr.Height > 0 &&
				   cr.Width < task.in_reso_w && cr.Height < task.in_reso_h) {
					double crAspeRatio = (((double)(cr.Width)) / (cr.Height));
					task.aspect_ratio = crAspeRatio.ToString("0.00", CultureInfo.InvariantCulture);
				}
				else if(chkCrop != null && chkCrop.Checked) {
					double arDec = ((double)(task.in_reso_w)) / task.in_reso_h;
					task.aspect_ratio = arDec.ToString("0.00", CultureInfo.InvariantCulture);
				}
				else
					task.aspect_ratio = null;
			}
			else if(string.Equals("Crop", text, StringComparison.OrdinalIgnoreCase)) {
				isCrop = true;
				Rectangle cr = task.crop_rect;
				if(cr.Width > 0 && cr.Height > 0) {
					Rectangle outRect = default(Rectangle);
					CommonClass.GetCropRect(ref outRect, task.out_reso_w, task.out_reso_h, ((double)(cr.Width)) / cr.Height);
					task.out_reso_w = outRect.Width;
					task.out_reso_h = outRect.Height;
				}
			}
			else if(text == "16:9")
				task.aspect_ratio = (16.0 / 9.0).ToString("0.00", CultureInfo.InvariantCulture);
			else if(text == "4:3")
				task.aspect_ratio = (4.0 / 3.0).ToString("0.00", CultureInfo.InvariantCulture);
			else if(text == "2.35")
				task.aspect_ratio = (2.35).ToString("0.00", CultureInfo.InvariantCulture);
			
			ParameterChanged();
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		void chkCrop_CheckedChanged(object a, System.EventArgs e)
		{
			VideoConverter.Controls.ImageCheckBox chk = a as VideoConverter.Controls.ImageCheckBox;
			if(object.ReferenceEquals(chk, null))
				return;
			
			if(chk.Checked) {
				pnlCrop.Visible = true;
				FormPlayerMask maskPlayer = new FormPlayerMask(picPlayer);
				maskPlayer.TargetRectangleChanged += delegate(object a1, Framework.SystemEx.TargetRectangleChangedEventArgs e1)
				{
					UpdateCropInfo(maskPlayer.TargetRectangle, maskPlayer.SourceOriginalSize);
				};
				chk.Tag = maskPlayer;
				
				var task = FFMpegConvertTask;
				if(!object.ReferenceEquals(task, null)) {
					maskPlayer.SourceOriginalSize = new Size(task.in_reso_w, task.in_reso_h);
					Rectangle cropRect = task.crop_rect;
					if(!cropRect.IsEmpty)
						maskPlayer.InitialTargetRectangle = task.crop_rect;
					
					maskPlayer.Tag = new { task.transpose, task.hflip, task.vflip };
					task.crop_rect = Rectangle.Empty;
					task.out_reso_w = task.in_reso_w;
					task.out_reso_h = task.in_reso_h;
					double arDec = ((double)(task.in_reso_w)) / task.in_reso_h;
					task.aspect_ratio = arDec.ToString(CultureInfo.InvariantCulture);
					task.transpose = 0;
					task.hflip = false;
					task.vflip = false;
					ParameterChanged();
				}
				
				maskPlayer.Show();
				UpdateCropInfo(maskPlayer.TargetRectangle, maskPlayer.SourceOriginalSize);
			}
			else {
				pnlCrop.Visible = false;
				FormPlayerMask maskPlayer = chk.Tag as FormPlayerMask;
				chk.Tag = null;
				if(maskPlayer == null)
					return;
				
				var task = FFMpegConvertTask;
				if(!object.ReferenceEquals(task, null)) {
					task.crop_rect = Rectangle.Round(maskPlayer.TargetRectangle);
					dynamic state = maskPlayer.Tag;
					if(state != null) {
						task.transpose = (int)state.transpose;
						task.hflip = (bool)state.hflip;
						task.vflip = (bool)state.vflip;
					}
					
					ParameterChanged();
				}
				
				maskPlayer.Close();
			}
		}
		
		#endregion
	}
}
