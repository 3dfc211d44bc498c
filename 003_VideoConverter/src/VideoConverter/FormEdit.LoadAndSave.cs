/*
 * The partial class covers the edit form's start-up, its display text and the step that writes
 * edits back to the conversion task. ApplyLanguage fills the title from the task's input file and
 * sets translated captions and tooltips. OnLoad sizes and clips the tab control, wires the preview
 * player at run time, and chooses which editing tabs stay usable from the current profile and the
 * task's audio flags. OnLoad also records a tab name in TabPageSelected, which OnShown opens after
 * playback starts. SaveToTask prepares each watermark and copies the crop flags, then hands the
 * result of BuildTask to the task.
 */
using Framework;
using Framework.Component;
using Framework.Extension;
using Framework.SystemEx;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VideoConverter.Controls;

namespace VideoConverter
{
	public partial class FormEdit : FormSkinFramePop
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ApplyLanguage()
		{
			// The window title is only the file-name part of the task's input path, so a path
			// ending in "movie.mp4" gives a title of "movie.mp4". With no task, the title is an
			// empty string.
			object title;
			if (this.ConvertTask != null)
			{
				title = System.IO.Path.GetFileName(this.ConvertTask.Task.in_file);
			}
			else
			{
				title = string.Empty;
			}
			this.Text = (string)title;
			this.btnPlay.TooltipText = (string)Translate(DecodeString(7808), DecodeString(6848));
			this.btnPlay.TooltipTextChecked = (string)Translate(DecodeString(24034), DecodeString(24048));
			this.ToolTip1.SetToolTip(this.btnPre, (string)Translate(DecodeString(24062), DecodeString(19716)));
			this.ToolTip1.SetToolTip(this.btnNext, (string)Translate(DecodeString(24080), DecodeString(19754)));
			((ImageCheckBox)this.btnPlayerVolume).TooltipText = (string)Translate(DecodeString(24092), DecodeString(20074));
			this.btnOK.TextStr = (string)Translate(DecodeString(11598), DecodeString(11438));
			this.btnCancel.TextStr = (string)Translate(DecodeString(4208), DecodeString(4224));
			this.btnCrop.Title = (string)Translate(DecodeString(4050), DecodeString(4062));
			this.chkCrop.Text = (string)Translate(DecodeString(4050), DecodeString(4062));
			// Field labels join the Translate result with the same trailing piece from
			// DecodeString(7636), so every labelled value shares one suffix. Buttons and tooltips
			// take the Translate result alone.
			this.lbCropLocation.TextStr = string.Concat(Translate(DecodeString(24104), DecodeString(24124)), DecodeString(7636));
			this.lbCropSize.TextStr = string.Concat(Translate(DecodeString(3996), DecodeString(3240)), DecodeString(7636));
			this.btnCropOkReset.Text = (string)Translate(DecodeString(24144), DecodeString(20356));
			this.btnCropOK.Text = (string)Translate(DecodeString(24158), DecodeString(11438));
			this.lbAspectRatio.TextStr = string.Concat(Translate(DecodeString(24166), DecodeString(24192)), DecodeString(7636));
			this.lbSynchronize.TextStr = string.Concat(Translate(DecodeString(24218), DecodeString(24244)), DecodeString(7636));
			this.btnCropReset.Text = (string)Translate(DecodeString(24144), DecodeString(20356));
			this.btnRotate.Title = (string)Translate(DecodeString(24270), DecodeString(20756));
			this.btnL90.TooltipText = (string)Translate(DecodeString(24286), DecodeString(24306));
			this.btnR90.TooltipText = (string)Translate(DecodeString(24358), DecodeString(24378));
			this.btnRotateH180.TooltipText = (string)Translate(DecodeString(24422), DecodeString(24446));
			this.btnRotateV180.TooltipText = (string)Translate(DecodeString(24480), DecodeString(24502));
			this.btnRotateReset.Text = (string)Translate(DecodeString(24144), DecodeString(20356));
			this.btnEffect.Title = (string)Translate(DecodeString(4074), DecodeString(4090));
			this.lbSpeed.TextStr = string.Concat(Translate(DecodeString(24532), DecodeString(24546)), DecodeString(7636));
			this.lbContrast.TextStr = string.Concat(Translate(DecodeString(24560), DecodeString(24580)), DecodeString(7636));
			this.lbBrightness.TextStr = string.Concat(Translate(DecodeString(24600), DecodeString(24624)), DecodeString(7636));
			this.lbSaturation.TextStr = string.Concat(Translate(DecodeString(24648), DecodeString(24672)), DecodeString(7636));
			this.btneffectReset.Text = (string)Translate(DecodeString(24144), DecodeString(20356));
			this.btnWaterMark.Title = (string)Translate(DecodeString(24696), DecodeString(24718));
			this.btnWatermarkAddImage.TooltipText = (string)Translate(DecodeString(24740), DecodeString(24782));
			this.btnWatermarkAddText.TooltipText = (string)Translate(DecodeString(24804), DecodeString(24844));
			this.btnWatermarkRemove.TooltipText = (string)Translate(DecodeString(24864), DecodeString(24898));
			this.lbWaterMarkT.TextStr = string.Concat(Translate(DecodeString(24932), DecodeString(24960)), DecodeString(7636));
			this.btnWaterMarkReset.Text = (string)Translate(DecodeString(24144), DecodeString(20356));
			this.btnSubtitle.Title = (string)Translate(DecodeString(24988), "");
			this.lbSubtitle.TextStr = (string)Translate(DecodeString(24988), DecodeString(24988));
			this.btnSubtitlePath.TooltipText = (string)Translate(DecodeString(25008), DecodeString(25046));
			this.btnSubtitleFont.TooltipText = (string)Translate(DecodeString(25084), DecodeString(25114));
			this.btnSubtitleSearch.Text = (string)Translate(DecodeString(25126), DecodeString(23444));
			this.btnSubtitleSearch.TooltipText = (string)Translate(DecodeString(25142), DecodeString(25176));
			this.lbSubtitleT.TextStr = string.Concat(Translate(DecodeString(24932), DecodeString(24960)), DecodeString(7636));
			this.lbSubtitlePos.TextStr = string.Concat(Translate(DecodeString(25210), DecodeString(25210)), DecodeString(7636));
			this.btnSubtitleTop.Text = (string)Translate(DecodeString(25230), DecodeString(22888));
			this.btnSubtitleMiddle.Text = (string)Translate(DecodeString(25258), DecodeString(22830));
			this.btnSubtitleBottom.Text = (string)Translate(DecodeString(25292), DecodeString(22760));
			this.btnSubtitleReset.Text = (string)Translate(DecodeString(24144), DecodeString(20356));
			this.BtnAudio.Title = (string)Translate(DecodeString(25326), DecodeString(11410));
			this.lbVolume.TextStr = string.Concat(Translate(DecodeString(25340), DecodeString(25356)), DecodeString(7636));
			this.btnAudioReset.Text = (string)Translate(DecodeString(24144), DecodeString(20356));
			this.btnOK.TextStr = (string)Translate(DecodeString(11598), DecodeString(11438));
			this.btnCancel.TextStr = (string)Translate(DecodeString(4208), DecodeString(4224));
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			// The tab headers are shrunk to a height of 1, and the control is clipped below, so
			// only page content shows; the page buttons stand in for tabs.
			this.TabControl.Dock = DockStyle.None;
			this.TabControl.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			this.TabControl.ItemSize = new Size(0, 1);
			Rectangle rectangle = this.TabControl.DisplayRectangle;
			// The clip region is the display rectangle widened by 4 pixels left, right and bottom
			// and 5 pixels at the top. For example, a display rectangle of 4, 26, 500, 400 gives
			// 0, 21, 504, 404. The checked block throws on integer overflow instead of wrapping.
			SetRegion(this.TabControl, checked(CreateRectRgn(rectangle.Left - 4, rectangle.Top - 5, rectangle.Right + 4, rectangle.Bottom + 4)));
			// The player is wired only at run time, so the designer never builds a player or loads
			// a task.
			if (!this.DesignMode)
			{
				// The player object gets references to the form's own transport controls, seek
				// bar, time label and volume button. It is attached before LoadTask opens the task
				// in picPlayer.
				PlayerSupport.PlayerHelper.BasePlayer value = new PlayerSupport.PlayerHelper.BasePlayer(this.picPlayer)
				{
					btnPlay = this.btnPlay,
					btnPre = this.btnPre,
					btnNext = this.btnNext,
					seekBar = this.tbProgressBar,
					lblTotalTime = this.lblTotalTime,
					btnPlayerVolume = this.btnPlayerVolume
				};
				AttachPlayer(value);
				PlayerSupport.PlayerHelper.LoadTask(this.picPlayer, this.ConvertTask, false);
			}
			// The profile name is matched without regard to case. On a match, every editing page
			// button except the audio one is disabled, the whole tab control is disabled, and the
			// crop page is recorded as the page to show.
			if (string.Equals(DecodeString(10572), ConverterManager.Instance.CurProfile.Name, StringComparison.OrdinalIgnoreCase))
			{
				this.btnCrop.Enabled = false;
				this.btnRotate.Enabled = false;
				this.btnEffect.Enabled = false;
				this.btnWaterMark.Enabled = false;
				this.btnSubtitle.Enabled = false;
				this.TabPageSelected = (string)this.btnCrop.Tag;
				this.TabControl.Enabled = false;
			}
			else if (this.ConvertTask.IsAudio || this.ConvertTask.IsToAudio)
			{
				this.btnCrop.Enabled = false;
				this.btnRotate.Enabled = false;
				this.btnWaterMark.Enabled = false;
				this.btnSubtitle.Enabled = false;
				this.tbSaturation.Visible = false;
				this.lbContrast.Visible = false;
				this.lbContrastV.Visible = false;
				this.tbContrast.Visible = false;
				this.lbBrightness.Visible = false;
				this.tbBrightness.Visible = false;
				this.lbBrightnessV.Visible = false;
				this.lbSaturation.Visible = false;
				this.tbSaturation.Visible = false;
				this.lbSaturationV.Visible = false;
				this.TabPageSelected = (string)this.BtnAudio.Tag;
			}
			// Each Init method runs only for pages whose button is currently selected. The rotate
			// and audio pages have no set-up step here.
			if (IsButtonSelected(this.btnCrop))
			{
				this.InitCropTab();
			}
			if (IsButtonSelected(this.btnEffect))
			{
				this.InitEffectTab();
			}
			if (IsButtonSelected(this.btnWaterMark))
			{
				this.InitWatermarkTab();
			}
			if (IsButtonSelected(this.btnSubtitle))
			{
				this.InitSubtitleTab();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnShown(EventArgs e)
		{
			base.OnShown(e);
			// Playback starts before the stored page is selected.
			PlayerSupport.PlayerHelper.Play(this.picPlayer, true);
			// VB string comparison treats null the same as an empty string, so a TabPageSelected
			// with neither value skips page selection.
			if (Operators.CompareString(this.TabPageSelected, "", false) != 0)
			{
				this.SelectTabPage(this.TabPageSelected);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void SaveToTask()
		{
			// OfType keeps only the items in the watermark binding source that are Watermark
			// instances, and PrepareWatermark then runs on each one.
			IEnumerable<Watermark> enumerable = Enumerable.OfType<Watermark>(this.bsWatermark);
			IEnumerableExt.ForEach<Watermark>(enumerable, PrepareWatermark);
			// The crop flags are copied onto ConvertTask before BuildTask runs, and SetTask then
			// receives the newly built task.
			this.ConvertTask.IsCrop = this.isCrop;
			this.ConvertTask.IsCropOriginal = this.isCropOriginal;
			this.ConvertTask.SetTask(this.BuildTask());
		}
	}
}
