/*
 * Turns the subtitle controls into a SubtitleInfo, and copies speed, delay, contrast, brightness,
 * saturation and volume edits onto FFMpegConvertTask when one exists, calling ParameterChanged
 * after each change. The three position buttons set the subtitleAtTop, subtitleAtMiddle and
 * subtitleAtBottom flags, and GetSubtitleInfo reads the first two of these to build the alignment
 * value. Speed and delay reset each other, so the task never holds both a delay and a speed other
 * than 1. Image watermarks are put at the head of bsWatermark, sized against the best output
 * resolution the form can find.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using AssemConverter;
using AssemConverter.Media;
using AssemConverter.Media.FFMpeg;
using Framework;
using Framework.Extension;
using Framework.Component;
using System.Threading.Tasks;
using VideoConverter.Controls;
using System.Drawing.Drawing2D;

namespace VideoConverter
{
    /// <summary>
    /// 编辑窗口
    /// </summary>
    public partial class FormEdit : FormSkinFramePop
    {
        #region 成员方法

        /// <summary>
        /// 获取字幕参数
        /// </summary>
        /// <returns></returns>
        private SubtitleInfo GetSubtitleInfo(string subtitles_path)
        {
            // The button's Tag holds the chosen font and color. With no tuple, fontInfo is null,
            // so every font field below stays null, and the text color falls back to yellow.
            var si = this.btnSubtitleFont.Tag as Tuple<Font, Color>;
            Font fontInfo = si?.Item1;
            Color font = si == null ? Color.Yellow : si.Item2.IfDefaultThen(Color.Yellow);

            // No style chosen (the list may be empty) is the empty style.
            var shadow = cmbSubtitleStyle.SelectedItem ?? SubtitleStyleColors.Empty;
            // The border color depends on the style's border style: "3" takes the text back color,
            // "1" takes the text border color, and anything else gives Color.Empty. The outline
            // color then turns Color.Empty into black, and an empty style sends no outline at all.
            Color border;
            //字幕背景不透明
            if (shadow.ParamsBorderStyle == "3")
                border = shadow.TextBackColor;
            else if (shadow.ParamsBorderStyle == "1")
                border = shadow.TextBorderColor;
            else
                border = Color.Empty;

            //字幕不透明
            int subtitleATrans = (int)Math.Round(this.tbSubtitleT.Value * 2.55);

            //生成参数
            SubtitleInfo subtitleInfo = new SubtitleInfo()
            {
                subtitles_path = subtitles_path,
                codec_page = int.TryParse(btnSubtitleCharset.GetSelectedValue() as string, NumberStyles.Any, CultureInfoEx.EnUS, out int codec) ? codec : -1,
                subtitle_params = new FontParam
                {
                    pPrimaryColour = Color.FromArgb(subtitleATrans, font).ARGBToBGR(),
                    pOutlineColour = shadow.IsEmpty ? null : Color.FromArgb(subtitleATrans, border == Color.Empty ? Color.Black : border).ARGBToBGR(),
                    pBackColour = (!shadow.IsEmpty && shadow.TextShadowColor != Color.Empty) ? Color.FromArgb(subtitleATrans, shadow.TextShadowColor).ARGBToBGR() : string.Empty,

                    pBorderStyle = shadow.ParamsBorderStyle,
                    pOutLine = shadow.ParamsOutLine,
                    pShadow = shadow.ParamsShadow,
                    pFontname = fontInfo?.FontFamily.GetName(1033),
                    pFontSize = fontInfo == null || fontInfo.SizeInPoints <= 1 ? null : (fontInfo.SizeInPoints * fontInfo.ToPixelPointRate().X).ToString("f2", CultureInfoEx.EnUS),
                    pBold = fontInfo == null ? null : (fontInfo.Bold ? "1" : "0"),
                    pItalic = fontInfo == null ? null : (fontInfo.Italic ? "1" : "0"),
                    pUnderline = fontInfo == null ? null : (fontInfo.Underline ? "1" : "0"),
                    pStrikeOut = fontInfo == null ? null : (fontInfo.Strikeout ? "1" : "0"),
                    pAlignment = (2 + (subtitleAtTop ? 4 : 0) + (subtitleAtMiddle ? 8 : 0)).ToString("d", CultureInfoEx.EnUS),
                    pMarginV = tbSubtitleP.Value != 0 ? tbSubtitleP.Value.ToString("d", CultureInfoEx.EnUS) : "0",
                },
            };

            // Alpha is tbSubtitleT.Value times 2.55, rounded: 100 gives 255 and 50 gives 128.
            // Alignment is 2, plus 4 for top, plus 8 for middle, so bottom gives 2, top gives 6
            // and middle gives 10. Font size is points times ToPixelPointRate().X with two
            // decimals, and sizes of 1 point or less stay null. The code page is -1 when the
            // charset value doesn't parse.
            return subtitleInfo;
        }
        /// <summary>
        /// 更新UI元素状态
        /// </summary>
        /// <param name="type"></param>
        private void UpdateMarginV_ModeButtonStatus(string type)
        {
            // The case is chosen by control name. A known name darkens its own button to
            // (47,43,44), sets the other two to (61,57,58) and leaves exactly one position flag
            // true. An unknown name changes no color or flag.
            switch (type)
            {
                case nameof(btnSubtitleTop):
                {
                    btnSubtitleTop.NormalBackColor = Color.FromArgb(47, 43, 44);

                    btnSubtitleMiddle.NormalBackColor = Color.FromArgb(61, 57, 58);

                    btnSubtitleBottom.NormalBackColor = Color.FromArgb(61, 57, 58);

                    subtitleAtTop = true;
                    subtitleAtMiddle = false;
                    subtitleAtBottom = false;
                    break;
                }
                case nameof(btnSubtitleMiddle):
                {
                    btnSubtitleMiddle.NormalBackColor = Color.FromArgb(47, 43, 44);

                    btnSubtitleTop.NormalBackColor = Color.FromArgb(61, 57, 58);

                    btnSubtitleBottom.NormalBackColor = Color.FromArgb(61, 57, 58);

                    subtitleAtTop = false;
                    subtitleAtMiddle = true;
                    subtitleAtBottom = false;
                    break;
                }
                case nameof(btnSubtitleBottom):
                {
                    btnSubtitleBottom.NormalBackColor = Color.FromArgb(47, 43, 44);

                    btnSubtitleMiddle.NormalBackColor = Color.FromArgb(61, 57, 58);

                    btnSubtitleTop.NormalBackColor = Color.FromArgb(61, 57, 58);

                    subtitleAtTop = false;
                    subtitleAtMiddle = false;
                    subtitleAtBottom = true;
                    break;
                }
                default:
                    break;

            }

            // Each button is repainted so that its new NormalBackColor shows at once.
            btnSubtitleTop.Refresh();
            btnSubtitleMiddle.Refresh();
            btnSubtitleBottom.Refresh();
        }
        /// <summary>
        /// 设置位置字幕UI状态
        /// </summary>
        /// <param name="enabled"></param>
        private void SetSuntitleV_ModeUIStatus(bool enabled)
        {
            // All subtitle editing controls are enabled or disabled together. The style combo box
            // is not part of this group.
            this.btnSubtitleFont.Enabled = enabled;
            this.btnSubtitleCharset.Enabled = enabled;
            this.tbSubtitleT.Enabled = enabled;
            this.tbSubtitleP.Enabled = enabled;
            this.btnSubtitleTop.Enabled = enabled;
            this.btnSubtitleMiddle.Enabled = enabled;
            this.btnSubtitleBottom.Enabled = enabled;
            this.btnSubtitleReset.Enabled = enabled;
        }

        /// <summary>
        /// 延时同步
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="args"></param>
        private void TimeDelaySynchronize_ValueChanged(object sender, EventArgs args)
        {
            // A delay of 1.5 in the control becomes an adelay of -1500, so the value is
            // sign-flipped and scaled by 1000. Speed goes back to 1 and its slider to 0 so the two
            // adjustments don't stack.
            if (FFMpegConvertTask != null)
            {
                FFMpegConvertTask.adelay = -this.udTimeDelaySynchronize.Value * 1000;
                FFMpegConvertTask.pts_rate = 1d;
                this.tbSpeed.Value = 0;
                ParameterChanged();
            }
        }
        /// <summary>
        /// 视频播放速度
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="args"></param>
        private void Speed_ValueChanged(object sender, EventArgs args)
        {
            int value = this.tbSpeed.Value;
            // Negative slider values are divided by 4000 and positive ones by 2000. So -2000 gives
            // 0.5, 0 gives 1 and 2000 gives 2.
            this.lbSpeedV.Text = (1d + (double)value / (value < 0 ? 4000 : 2000)).ToString();
            if (FFMpegConvertTask != null)
            {
                // The rate is read back from the label text. Both the formatting and the parsing
                // use the current culture, so they agree.
                FFMpegConvertTask.pts_rate = double.Parse(this.lbSpeedV.Text);
                FFMpegConvertTask.adelay = 0;
                // The delay control is zeroed through SetValueNoChanged, matching the adelay reset
                // above.
                this.udTimeDelaySynchronize.SetValueNoChanged(0);
                ParameterChanged();
            }
        }
        /// <summary>
        /// 对比度
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="args"></param>
        private void Contrast_ValueChanged(object sender, EventArgs args)
        {
            int value = this.tbContrast.Value;
            this.lbContrastV.Text = value.ToString();

            // The raw slider value goes to the task unchanged, and the label shows that same
            // integer. Brightness, saturation and volume below follow the same pattern.
            if (FFMpegConvertTask != null)
            {
                FFMpegConvertTask.contrast = value;
                ParameterChanged();
            }
        }
        /// <summary>
        /// 亮度
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="args"></param>
        private void Brightness_ValueChanged(object sender, EventArgs args)
        {
            int value = this.tbBrightness.Value;
            this.lbBrightnessV.Text = value.ToString();
            if (FFMpegConvertTask != null)
            {
                FFMpegConvertTask.brightness = value;
                ParameterChanged();
            }
        }
        /// <summary>
        /// 饱和度
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="args"></param>
        private void Saturation_ValueChanged(object sender, EventArgs args)
        {
            int value = this.tbSaturation.Value;
            this.lbSaturationV.Text = value.ToString();
            // Without a task, only the label is updated.
            if (FFMpegConvertTask != null)
            {
                FFMpegConvertTask.saturation = value;
                ParameterChanged();
            }

        }
        /// <summary>
        /// 音量
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="args"></param>
        private void Volume_ValueChanged(object sender, EventArgs args)
        {
            int value = this.tbVolume.Value;
            this.lbVolumeV.Text = value.ToString();
            if (FFMpegConvertTask != null)
            {
                // The volume slider value is stored on the task as is, with no scaling.
                FFMpegConvertTask.volume = value;
                ParameterChanged();
            }
        }
        private void PrePlayer_MouseKeyState(object sender, EventArgs args)
        {
            // When the sender control is hidden, crop mode is switched off.
            if (!((Control)sender).Visible)
            {
                this.chkCrop.Checked = false;
            }
        }
        private void PlayerMouseKeyState_MouseKeyState(object sender, EventArgs args)
        {
            // The player picture box shows or hides along with the sender control.
            this.picPlayer.Visible = ((Control)sender).Visible;
        }
        /// <summary>
        /// 插入水印事件
        /// </summary>
        /// <param name="file"></param>
        private void ImageView_ShowImageFile(string file)
        {
            // The reference size comes from the first source that exists: the FFMpegConvertTask
            // output resolution, then the output resolution of ConvertTask.Task, then the current
            // size of picPlayer.
            AssemConverter.Media.FFMpeg.ConvertTask task = this.ConvertTask?.Task;
            Watermark watermark = new Watermark()
            {
                Type = Watermark.WatermarkType.Image,
                ReferenceSize = FFMpegConvertTask == null
                    ? (this.ConvertTask != null && task != null ? new Size(task.out_reso_w, task.out_reso_h) : this.picPlayer.Size)
                    : new Size(FFMpegConvertTask.out_reso_w, FFMpegConvertTask.out_reso_h),
                Text = file
            };

            // Inserting at index 0 puts the newest watermark first. ResetBindings(false) refreshes
            // the bound controls because the list items changed while the schema did not.
            this.bsWatermark.Insert(0, watermark);
            this.bsWatermark.ResetBindings(false);
        }
        /// <summary>
        /// The item control is taken out of the flow panel. Nothing else is done here.
        /// </summary>
        private void FilterItemEventUC_RemoveItem(ucWatermarkItem uc)
        {
            this.flpWatermarkItems.Controls.Remove(uc);
        }

        /// <summary>
        /// A parameter change on an item also removes its control from the flow panel, the same as
        /// a removal.
        /// </summary>
        private void FilterItemEventUC_Parameterchanged(ucWatermarkItem uc)
        {
            this.flpWatermarkItems.Controls.Remove(uc);
        }
        /// <summary>
        /// 字幕文件
        /// </summary>
        /// <param name="file"></param>
        private void SubtitlesFileEditor5MetroTextBoxSubtitle_ShowFile(string file)
        {
            // The chosen subtitle path goes into the text box, which GetSubtitleInfo's caller can
            // then pass in as subtitles_path.
            this.txtSubtitle.Text = file;
        }
        #endregion
    }
}
