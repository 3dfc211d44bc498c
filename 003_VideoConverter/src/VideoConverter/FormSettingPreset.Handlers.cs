/*
 * Runs a dialog that edits the first preset of CurProfile. OnLoad copies that preset's video and
 * audio values into the combo boxes, then picks a quality mode by clicking one of three buttons.
 * The quality buttons act as a group: the clicked one is disabled, the others enabled, and only
 * Custom lets the user edit the video bitrate combo. Typed resolutions are checked on validation
 * and clamped to the range of "WxH" entries in the resolution list. OK and Cancel set DialogResult
 * and close the form.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

using Framework.Extension;

namespace VideoConverter
{
    public partial class FormSettingPreset : FormSkinFramePop
    {
        #region "  Event Handling "
        protected override void OnLoad(System.EventArgs e)
        {
            base.OnLoad(e);

            // Presets[0] must exist. The video fields below are only applied when the preset has a
            // non-empty video codec.
            string VideoCodec = CurProfile.Presets[0].Video != null ? CurProfile.Presets[0].Video.Codec : null;
            if (!string.IsNullOrEmpty(VideoCodec))
            {
                cmbVideoEnc.SelectedItem = VideoCodec;

                string VideoSize = null;
                if (CurProfile.Presets[0].Video != null
                    && !string.IsNullOrEmpty(CurProfile.Presets[0].Video.Width)
                    && !string.IsNullOrEmpty(CurProfile.Presets[0].Video.Height))
                {
                    // Both width and height must be present to build a "WxH" string that matches a
                    // resolution list entry.
                    VideoSize = CurProfile.Presets[0].Video.Width + "x" + CurProfile.Presets[0].Video.Height;
                }

                if (!string.IsNullOrEmpty(VideoSize) && !string.Equals("(custom)", VideoSize, StringComparison.OrdinalIgnoreCase))
                {
                    cmbResolution.SelectedItem = VideoSize;
                }

                string FrameRate = CurProfile.Presets[0].Video != null ? CurProfile.Presets[0].Video.FrameRate : null;
                if (!string.IsNullOrEmpty(FrameRate))
                {
                    cmbFrame.SelectedItem = FrameRate;
                }

                string VideoBitrate = CurProfile.Presets[0].Video != null ? CurProfile.Presets[0].Video.BitRate : null;
                if (!string.IsNullOrEmpty(VideoBitrate))
                {
                    cmbBitRate.SelectedItem = VideoBitrate;
                }
            }

            // Audio fields are applied only when the audio codec is non-empty, independently of
            // the video block.
            string AudioCodec = CurProfile.Presets[0].Audio != null ? CurProfile.Presets[0].Audio.Codec : null;
            if (!string.IsNullOrEmpty(AudioCodec))
            {
                cmbAudioEnc.SelectedItem = AudioCodec;

                string Channels = CurProfile.Presets[0].Audio != null ? CurProfile.Presets[0].Audio.Channels : null;
                if (!string.IsNullOrEmpty(Channels))
                {
                    // Channels and audio bitrate are selected as ProfileManager.DisplayString
                    // values, while the other combos take the raw string.
                    cmbChannel.SelectedItem = new ProfileManager.DisplayString(Channels);
                }

                string SampleRate = CurProfile.Presets[0].Audio != null ? CurProfile.Presets[0].Audio.SampleRate : null;
                if (!string.IsNullOrEmpty(SampleRate))
                {
                    cmbSampleRate.SelectedItem = SampleRate;
                }

                string AudioBitrate = CurProfile.Presets[0].Audio != null ? CurProfile.Presets[0].Audio.BitRate : null;
                if (!string.IsNullOrEmpty(AudioBitrate))
                {
                    cmbAudioBitRate.SelectedItem = new ProfileManager.DisplayString(AudioBitrate);
                }
            }

            if (!string.IsNullOrEmpty(VideoCodec))
            {
                // Quality 0 selects Standard, 1 selects High, and any other value selects Custom.
                // The two early returns end OnLoad before the panel step below runs.
                int quality = this.Quality;
                if (quality == 0)
                {
                    btnStandard.PerformClick();
                    return;
                }

                if (quality == 1)
                {
                    btnHigheQ.PerformClick();
                    return;
                }

                btnCustom.PerformClick();
            }

            // The video and quality panels are enabled only when the profile has a Videos
            // collection.
            if (CurProfile.Videos != null)
            {
                this.pnlVideo.Enabled = true;
                this.pnlQuality.Enabled = true;
            }
            else
            {
                this.pnlQuality.Enabled = false;
                this.pnlVideo.Enabled = false;
            }
        }

        private void cmbResolution_Validated(object sender, System.EventArgs e)
        {
            ImageComboBox combo = sender as ImageComboBox;
            if (combo == null)
            {
                return;
            }

            // The split on lowercase "x" is case-sensitive, so "1280X720" stays one part and then
            // fails the decimal parse.
            string[] values = combo.Text.Split(new[] { "x" }, StringSplitOptions.RemoveEmptyEntries);
            if (values.Length != 1 && values.Length != 2)
            {
                // Input that cannot be split into one or two parts is not applied; the current
                // selection is reassigned instead.
                combo.SelectedItem = combo.SelectedItem;
                return;
            }

            // Only list items that parse as "WxH" give the limits. Min and Max throw if no item
            // parses.
            Size[] resolutions = combo.Items.OfType<string>()
                .Select(text => ParseResolution(text))
                .Where(size => size.HasValue)
                .Select(size => size.Value)
                .ToArray();
            int minWidth = resolutions.Min(size => size.Width);
            int maxWidth = resolutions.Max(size => size.Width);
            int minHeight = resolutions.Min(size => size.Height);
            int maxHeight = resolutions.Max(size => size.Height);

            decimal width;
            if (!decimal.TryParse(values[0], NumberStyles.Any, CultureInfo.CurrentCulture, out width))
            {
                combo.SelectedItem = combo.SelectedItem;
                return;
            }

            // Convert.ToInt32 rounds a decimal to the nearest even integer, so 1280.5 becomes 1280
            // before or after clamping.
            int clampedWidth = Convert.ToInt32(MathExt.Clamp<decimal>(width, minWidth, maxWidth));

            int height;
            decimal requestedHeight;
            if (values.Length == 2 && decimal.TryParse(values[1], NumberStyles.Any, CultureInfo.CurrentCulture, out requestedHeight))
            {
                height = Convert.ToInt32(MathExt.Clamp<decimal>(requestedHeight, minHeight, maxHeight));
            }
            else if (resolutions.Any(size => size.Width == clampedWidth))
            {
                height = resolutions.Where(size => size.Width == clampedWidth).Max(size => size.Height);
            }
            else
            {
                // A clamped width that matches no list entry falls back to the overall tallest
                // height.
                height = maxHeight;
            }

            combo.SelectedItem = string.Format(CultureInfo.CurrentCulture, "{0}x{1}", clampedWidth, height);
        }
        #endregion

        #region "  Methods "
        /// <summary>
        /// Returns null unless the text has exactly two parts around "x". int.Parse throws if
        /// either part is not an integer, e.g. "(custom)x" would still split into one part and
        /// return null.
        /// </summary>
        private Size? ParseResolution(string a)
        {
            string[] parts = a.Split(new[] { "x" }, StringSplitOptions.RemoveEmptyEntries);
            if (parts.Length == 2)
            {
                return new Size(int.Parse(parts[0]), int.Parse(parts[1]));
            }

            return null;
        }
        #endregion

        #region "  Event Handling "
        private void btnStandard_Click(object sender, System.EventArgs e)
        {
            // The bitrate for Standard comes from the button's Tag, and the combo is locked so the
            // user cannot change it.
            cmbBitRate.SelectedItem = btnStandard.Tag;
            cmbBitRate.Enabled = false;
            btnCustom.Enabled = true;
            btnHigheQ.Enabled = true;
            btnStandard.Enabled = false;
        }

        private void btnCustom_Click(object sender, System.EventArgs e)
        {
            // Custom unlocks the bitrate combo and keeps whatever value is currently selected.
            cmbBitRate.Enabled = true;
            cmbBitRate.SelectedItem = cmbBitRate.SelectedItem;
            btnCustom.Enabled = false;
            btnHigheQ.Enabled = true;
            btnStandard.Enabled = true;
        }

        private void btnHigheQ_Click(object sender, System.EventArgs e)
        {
            // High quality uses the bitrate stored in its own Tag and locks the combo in the same
            // way Standard does.
            cmbBitRate.SelectedItem = btnHigheQ.Tag;
            cmbBitRate.Enabled = false;
            btnHigheQ.Enabled = false;
            btnCustom.Enabled = true;
            btnStandard.Enabled = true;
        }
        #endregion

        #region "  Control Events "
        private void btnOK_Click(object sender, System.EventArgs e)
        {
            // The caller reads DialogResult after the form closes to decide whether to keep the
            // edited values.
            DialogResult = DialogResult.OK;
            this.Close();
        }

        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            this.Close();
        }
        #endregion
    }
}
