/*
 * Runs the edit dialog's tab switching, its close flow and its first-time setup from the
 * conversion task. Each tile button's Tag matches a tab page key, so selecting a button also
 * selects the page with that key. Closing without OK asks whether to save. OnFormClosed then
 * either writes the edits back through SaveToTask or, if the watermark button is selected, deletes
 * the watermark temporary files. InitFrame reads ConvertTask.Task, so the task must be assigned
 * before it runs.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using AppCore;
using Framework;
using AssemConverter.Media.FFMpeg;
using Framework.Extension;
using VideoConverter.Controls.Custom;
using System.Reactive.Linq;

namespace VideoConverter
{
    public partial class FormEdit : FormSkinFramePop
    {

        #region Methods

        /// <summary>
        /// Stops at the first button whose Tag equals tab and selects it and its page; other
        /// buttons keep their state, and an unmatched tab changes nothing.
        /// </summary>
        private void ShowTabPage(string tab)
        {
            TileButton[] btns = { btnCrop, btnRotate, btnEffect, btnWaterMark, btnSubtitle, BtnAudio };
            for (int i = 0, ei = btns.Length - 1; i <= ei; i++)
            {
                if (string.Equals(tab, Convert.ToString(btns[i].Tag), StringComparison.Ordinal))
                {
                    btns[i].IsSelected = true;

                    // IndexOfKey gives -1 when no page has the key, and Clamp turns that into 0,
                    // so with six pages Clamp(-1, 0, 5) shows the first page.
                    if (tab != null && TabControl.TabCount > 0) TabControl.SelectedIndex = Framework.Extension.MathExt.Clamp(TabControl.TabPages.IndexOfKey(tab), 0, TabControl.TabCount - 1);
                    break;
                }
            }
        }

        /// <summary>
        /// Clears every button except the one whose Tag matches the sender's, then selects that one
        /// after the loop, so only one button ends up selected.
        /// </summary>
        public void ShowTabPage(object sender, EventArgs e)
        {
            TileButton btn = null;
            var btnSender = sender as TileButton;
            var btns = new[] { btnCrop, btnRotate, btnEffect, btnWaterMark, btnSubtitle, BtnAudio };

            for (var i = 0; i <= btns.Length - 1; i++)
            {
                if (string.Equals(Convert.ToString(btnSender.Tag), Convert.ToString(btns[i].Tag), StringComparison.Ordinal))
                {
                    btn = btns[i];
                    continue;
                }

                btns[i].IsSelected = false;
            }

            if (btn != null) btn.IsSelected = true;

            if (btnSender != null && TabControl.TabCount > 0) TabControl.SelectedIndex = Framework.Extension.MathExt.Clamp(TabControl.TabPages.IndexOfKey(btnSender.Tag.ToString()), 0, TabControl.TabCount - 1);
        }

        private void UpdatePlayerAspectRatio()
        {
            picPlayer.Size = GetPlayerSizeFromAspectRatio();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            Close();
        }

        private void btnConvert_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.OK;
            Close();
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            chkCrop.Checked = false;

            base.OnFormClosing(e);

            // An OK close, from Convert or from an earlier Yes answer, skips the save prompt.
            if (this.DialogResult == DialogResult.OK)
            {
                return;
            }

            // A Cancel result keeps the form open, Yes turns the close into an OK so OnFormClosed
            // saves, and any other answer closes without saving.
            var formClosingShow = FormMsgBox.Show((Form)this, ("CloseSaveDialog"), (""), MessageBoxButtons.YesNo,
                MessageBoxIcon.Question);

            if (formClosingShow == DialogResult.Cancel)
            {
                e.Cancel = true;
            }
            else if (formClosingShow == DialogResult.Yes)
            {
                DialogResult = DialogResult.OK;
            }
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            picPlayer.CloseMedia();

            GC.Collect();

            // Detaches from the watermark source so its position changes stop reaching this form
            // after it closes.
            ConvertTask.WatermarksSource.CurrentChanged -= OnWatermarkPositionChanged;

            // Edits are saved only on OK; otherwise watermark temporary files are removed only
            // when the watermark button is the selected one.
            if (this.DialogResult == System.Windows.Forms.DialogResult.OK)
            {
                SaveToTask();
            }
            else if (btnWaterMark.IsSelected)
            {
                DeleteWatermarkTempFiles();
            }

            base.OnFormClosed(e);
        }

        private void InitFrame()
        {
            cmbAspectRatio.ComboBox.Items.Clear();
            cmbAspectRatio.ComboBox.Items.AddRange(new string[]
            {
                S.cmb_aspectratio_4_3, S.cmb_aspectratio_16_9,
                S.Custom, S.Crop_Original,
                S.Source
            });

            var tt = ConvertTask.Task;

            if (tt != null)
            {
                SetCropSize(tt.crop_rect, new Size(tt.in_reso_w, tt.in_reso_h));
            }

            // Crop states take precedence over the task's stored aspect ratio. The indexes follow
            // the items above: 0 4:3, 1 16:9, 2 custom, 3 crop, 4 source.
            if (ConvertTask != null && ConvertTask.IsCropOriginal)
            {
                this.cmbAspectRatio.ComboBox.SelectedIndex = 4;
            }
            else if (ConvertTask != null && ConvertTask.IsCrop)
            {
                this.cmbAspectRatio.ComboBox.SelectedIndex = 3;
            }
            else if (tt != null)
            {
                // Both sides are rounded to two decimals, the precision the ratio is stored with
                // ("1.78").
                var aspectRatio = Math.Round(Convert.ToDouble(tt.aspect_ratio, CultureInfo.InvariantCulture), 2);

                if (Math.Round(16.0 / 9.0, 2) == aspectRatio)
                {
                    this.cmbAspectRatio.ComboBox.SelectedIndex = 1;
                }
                else if (Math.Round(4.0 / 3.0, 2) == aspectRatio)
                {
                    this.cmbAspectRatio.ComboBox.SelectedIndex = 0;
                }
                else
                {
                    this.cmbAspectRatio.ComboBox.SelectedIndex = 4;
                }
            }
            else
            {
                this.cmbAspectRatio.ComboBox.SelectedIndex = 4;
            }

            // The delay range is in seconds, taken from the duration in milliseconds, so a 125400
            // ms clip gives ±125; with no task the range is ±10000.
            udTimeDelaySynchronize.MaxValue = (long)Math.Round(tt == null
                ? (10000.0)
                : (tt.duration / 1000.0));

            udTimeDelaySynchronize.MinValue = -udTimeDelaySynchronize.MaxValue;

            // The stored audio delay is shown negated and in seconds, so an adelay of 2000
            // displays as -2.
            udTimeDelaySynchronize.Value = (long)Math.Round(0.0 - (tt == null ? 0.0 : tt.adelay / 1000.0));
        }

        #endregion
    }
}
