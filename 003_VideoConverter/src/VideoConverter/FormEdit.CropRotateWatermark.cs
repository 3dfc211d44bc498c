/*
 * These are handlers of the edit form that move crop, rotation, flip, aspect, effect, volume and
 * watermark settings between the on-screen controls and FFMpegConvertTask, which holds the
 * settings being edited. The rotate, flip, reset, slider and volume handlers change fields of
 * FFMpegConvertTask and then call ParameterChanged so the form can react to the new values. One
 * reset copies every geometry field from ConvertTask.OriginalConvertTask. The other copies only
 * rotation, flips and aspect from ConvertTask.Task. Crop editing goes through a FormPlayerMask
 * kept in chkCrop.Tag, and watermarks live in bsWatermark, whose current item picks the matching
 * panel in flpWatermarkItems.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reactive.Linq;
using System.Windows.Forms;
using AssemConverter.Media.FFMpeg;
using Framework;

namespace VideoConverter
{
    /// <summary>
    /// 映像編集フォーム
    /// </summary>
    public partial class FormEdit : FormSkinFramePop
    {
        // Designer は外部にあり

        #region テロップ描画用

        /// <summary>
        /// 切り抜きサイズの設定
        /// </summary>
        /// <param name="crop">切り抜きサイズ</param>
        /// <param name="size">映像サイズ</param>
        private void SetCropSize(RectangleF crop, Size size)
        {
            // An empty crop stands for the whole frame, so the fields then show 0, 0 and the full
            // video size.
            if (crop.IsEmpty) crop = new RectangleF(Point.Empty, size);
            long x = (long)Math.Round(crop.X), y = (long)Math.Round(crop.Y);
            long w = (long)Math.Round(crop.Width), h = (long)Math.Round(crop.Height);
            // Each offset limit is taken from the size on the same axis, and each size limit from
            // the offset, so that X+W and Y+H stay inside the frame. For a 1920-wide frame with a
            // 1280-wide crop at X=100, X may go up to 640 and W up to 1820.
            udCropX.MaxValue = size.Width - w;
            udCropY.MaxValue = size.Height - h;
            udCropW.MaxValue = size.Width - x;
            udCropH.MaxValue = size.Height - y;
            udCropX.Value = x;
            udCropY.Value = y;
            udCropW.Value = w;
            udCropH.Value = h;
            // The crop panel is redrawn so its outline follows the new values.
            pnlCrop.Invalidate();
        }

        /// <summary>
        /// 切り抜き
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnCrop_Click(object sender, EventArgs e)
        {
            // 画面リセット
            chkCrop.Checked = false;
        }

        /// <summary>
        /// 切り抜き開始
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ChkCrop_CheckedChanged(object sender, EventArgs e)
        {
            // 切り抜き範囲セット
            var mp = chkCrop.Tag as FormPlayerMask;
            // The mask is present only while a crop session holds it in Tag, so a null Tag means
            // there is nothing to reset.
            if (mp != null)
                mp.ResetTargetRectangle();
        }

        /// <summary>
        /// 各設定→初期値
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnInitialize_Click(object sender, EventArgs e)
        {
            // The full original geometry is restored here, including crop rectangle and output
            // resolution, unlike BtnInitializeProj_Click.
            ResetCropMode();
            var t = ConvertTask.OriginalConvertTask;
            FFMpegConvertTask.crop_rect = t.crop_rect;
            FFMpegConvertTask.transpose = t.transpose;
            FFMpegConvertTask.hflip = t.hflip;
            FFMpegConvertTask.vflip = t.vflip;
            FFMpegConvertTask.aspect_ratio = t.aspect_ratio;
            FFMpegConvertTask.out_reso_w = t.out_reso_w;
            FFMpegConvertTask.out_reso_h = t.out_reso_h;
            // 画面リセット
            var mp = chkCrop.Tag as FormPlayerMask;
            // Tag is cleared after the mask closes so later handlers that read chkCrop.Tag do not
            // reach a closed window.
            if (mp != null)
            {
                mp.Close();
                chkCrop.Tag = null;
            }
            chkCrop.Checked = false;
            ParameterChanged();
        }

        /// <summary>
        /// 反時計回り
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnRotateLeft_Click(object sender, EventArgs e)
        {
            // 反転してたら少し特別
            if (FFMpegConvertTask.hflip != FFMpegConvertTask.vflip)
                FFMpegConvertTask.transpose = Framework.Extension.MathExt.Clamp(FFMpegConvertTask.transpose, 0, 3) == 0 ? 3 : (FFMpegConvertTask.transpose + 3) % 4;
            else
                FFMpegConvertTask.transpose = Framework.Extension.MathExt.Clamp(FFMpegConvertTask.transpose, 0, 3) == 0 ? 1 : (FFMpegConvertTask.transpose + 1) % 4;
            
            ParameterChanged();
        }

        /// <summary>
        /// 時計回り
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnRotateRight_Click(object sender, EventArgs e)
        {
            // transpose is clamped to 0..3 and stepped one quarter turn modulo 4, and a value that
            // clamps to 0 goes straight to 1 or 3. When exactly one of hflip and vflip is set, the
            // step runs the other way. From transpose 2, this handler gives 1 with no flip but 3
            // with only hflip. BtnRotateLeft_Click mirrors this.
            if (FFMpegConvertTask.hflip != FFMpegConvertTask.vflip)
                FFMpegConvertTask.transpose = Framework.Extension.MathExt.Clamp(FFMpegConvertTask.transpose, 0, 3) == 0 ? 1 : (FFMpegConvertTask.transpose + 1) % 4;
            else
                FFMpegConvertTask.transpose = Framework.Extension.MathExt.Clamp(FFMpegConvertTask.transpose, 0, 3) == 0 ? 3 : (FFMpegConvertTask.transpose + 3) % 4;

            ParameterChanged();
        }

        /// <summary>
        /// 左右反転
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnHFlip_Click(object sender, EventArgs e)
        {
            // Flipping leaves transpose alone but changes which way the rotate buttons step, since
            // they compare hflip with vflip.
            FFMpegConvertTask.hflip = !FFMpegConvertTask.hflip;
            ParameterChanged();
        }

        /// <summary>
        /// 上下反転
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnVFlip_Click(object sender, EventArgs e)
        {
            FFMpegConvertTask.vflip = !FFMpegConvertTask.vflip;
            ParameterChanged();
        }

        /// <summary>
        /// 各設定→プロジェクト
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnInitializeProj_Click(object sender, EventArgs e)
        {
            // Crop rectangle, output resolution and any open crop mask are left as they are here.
            var t = ConvertTask.Task;
            FFMpegConvertTask.transpose = t.transpose;
            FFMpegConvertTask.hflip = t.hflip;
            FFMpegConvertTask.vflip = t.vflip;
            FFMpegConvertTask.aspect_ratio = t.aspect_ratio;

            ParameterChanged();
        }

        /// <summary>
        /// 映像エフェクトの値から表示更新
        /// </summary>
        void UpdateEffectValue()
        {
            var t = ConvertTask.Task;
            // Convert.ToInt32 turns a null into 0, so with no task the brightness, contrast and
            // saturation sliders go to 0.
            tbBrightness.Value = Convert.ToInt32(t?.brightness);
            tbContrast.Value = Convert.ToInt32(t?.contrast);
            tbSaturation.Value = Convert.ToInt32(t?.saturation);
            // Speed falls back to 1.0 when there is no task. The slider holds the inverse of
            // Speed_ValueChanged: 0.5 gives -2000, 1 gives 0 and 2 gives 2000.
            double rate = t?.pts_rate ?? 1.0;
            tbSpeed.Value = (int)Math.Round((rate - 1.0) * (rate < 1.0 ? 4000 : 2000));
        }

        /// <summary>
        /// 映像エフェクト反映
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TrackBar_ValueChanged(object sender, EventArgs e)
        {
            // The sliders' values go to the edited settings, the inverse of UpdateEffectValue.
            FFMpegConvertTask.brightness = tbBrightness.Value;
            FFMpegConvertTask.contrast = tbContrast.Value;
            FFMpegConvertTask.saturation = tbSaturation.Value;
            // Negative slider values are divided by 4000 and others by 2000. So -1000 gives a rate
            // of 0.75 and 1000 gives 1.5.
            FFMpegConvertTask.pts_rate = 1d + (double)tbSpeed.Value / (tbSpeed.Value < 0 ? 4000 : 2000);
            ParameterChanged();
        }

        void UpdateVolumeValue()
        {
            var t = ConvertTask.Task;
            // A missing task or a null volume shows as 100.
            tbVolume.Value = (int)(long?)(t?.volume ?? 100);
        }

        /// <summary>
        /// 合成音声比率反映
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TbVolume_ValueChanged(object sender, EventArgs e)
        {
            FFMpegConvertTask.volume = tbVolume.Value;
            ParameterChanged();
        }

        /// <summary>
        /// ファイル参照(画像)
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnFileReference_Click(object sender, EventArgs e)
        {
            // Only the first path of the chosen selection is used, and only if that file exists.
            // If nothing gets through, ImageView_ShowImageFile is not called.
            Utils.GetOpenFilePaths(FileTypes.GetImagesFilter(false), false)
                .Select(p => p[0])
                .Where(File.Exists)
                .Take(1)
                .Subscribe(ImageView_ShowImageFile);
        }
        #endregion

        #region ウォーターマーク

        /// <summary>
        /// テキストのウォーターマークを先頭に追加
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnAddText_Click(object sender, EventArgs e)
        {
            var ws = ConvertTask.Task;
            Size size;
            // The reference size comes from the edited output resolution if there is an edited
            // task. Failing that it comes from the project task, and failing that from the size of
            // the video in the player.
            if (FFMpegConvertTask != null)
                size = new Size(FFMpegConvertTask.out_reso_w, FFMpegConvertTask.out_reso_h);
            else if (ConvertTask != null && ws != null)
                size = new Size(ws.out_reso_w, ws.out_reso_h);
            else
                size = picPlayer.GetVideoSize();
            var wm = new Watermark { Type = Watermark.WatermarkType.Text };
            wm.ReferenceSize = size;
            wm.Text = string.Empty;
            // The new watermark is put first and made current, so it is the one that is selected
            // and edited next.
            bsWatermark.Insert(0, wm);
            bsWatermark.MoveFirst();
        }

        /// <summary>
        /// 選択中のウォーターマークを削除
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnWaterMarkRemove_Click(object sender, EventArgs e)
        {
            bsWatermark.RemoveCurrent();
        }

        /// <summary>
        /// テロップ単体の有効/無効変更時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void WaterMarkEnabled(object sender, EventArgs e)
        {
            var bindingSource = sender as BindingSource;
            // The transparency slider is touched only when Position passes the IsClampNeq check
            // against -1 and Count.
            if (bindingSource != null && Framework.Extension.MathExt.IsClampNeq(bindingSource.Position, -1, bindingSource.Count))
            {
                var w = bindingSource.Current as Watermark;
                // The slider is hidden when the current item is not a Watermark, and it takes on
                // the item's Transparency when it is.
                var nable = w != null;
                tbWaterMarkT.Visible = nable;
                if (nable) tbWaterMarkT.Value = w.Transparency;
            }
        }

        /// <summary>
        /// 外部で値を変更されたとき
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void bsWatermark_CurrentChanged(object sender, EventArgs e)
        {
            var s = sender as BindingSource;
            if (s == null) return;
            // While flpWatermarkItems.Tag holds a Watermark, the selection is forced back to that
            // item, and the panel and slider are not updated.
            if (flpWatermarkItems.Tag is Watermark)
            {
                s.Position = s.IndexOf(flpWatermarkItems.Tag);
                return;
            }
            if (!Framework.Extension.MathExt.IsClampNeq(s.Position, -1, s.Count)) return;
            var f = s.Current as Watermark;
            if (f == null) return;
            // The panel is matched by reference to the current Watermark instance, not by value.
            var i = flpWatermarkItems.Controls.OfType<IModalPanelBase>()
                .FirstOrDefault(p => p.LayoutData == (object)f);
            // The panel's modal part is shown only when its watermark's text is null or empty, as
            // for one just added by BtnAddText_Click.
            i?.SetModalVisible(i.LayoutData != null && string.IsNullOrEmpty(((Watermark)i.LayoutData).Text));
            // The transparency slider is then brought in line with the newly current item.
            WaterMarkEnabled(sender, e);
        }
        #endregion
    }
}
