/*
 * A settings dialog that lets the user override the video and audio values of the first preset in
 * CurProfile. When the handle is created, the code checks CurProfile, finds the base profile and
 * base preset through GetProfiles, IsBaseProfile and IsBasePreset, and fills each combo box.
 * Encoder names come from the base profile, and the other choices come from the fixed lists. When
 * the form closes, the selections are turned into a copy of CurProfile that holds one new preset,
 * and that copy replaces CurProfile. A selection left on the default item keeps the value from the
 * current preset. OnFormClosed relies on OnHandleCreated having run, because it reads SelectedItem
 * from every combo box.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Framework;
using VideoConverter.ProfileManager;
using Framework.Extension;

namespace VideoConverter
{
    public partial class FormSettingPreset : FormSkinFramePop
    {
        protected override void OnHandleCreated(System.EventArgs e)
        {
            base.OnHandleCreated(e);
            // Presets[0] is read again in OnFormClosed and for the key check below, so a missing
            // profile or an empty preset array stops here with an exception.
            if (CurProfile == null || CurProfile.Presets == null || CurProfile.Presets.Length == 0)
                throw new System.NullReferenceException("必须传入基础配置参数");
            // The base profile comes from GetProfiles and is chosen by IsBaseProfile; its video
            // and audio lists supply the encoder names offered below.
            var baseProfile = GetProfiles().FirstOrDefault(IsBaseProfile);
            if (baseProfile == null)
                throw new System.NullReferenceException("基础配置不存在");
            var prf = baseProfile.Presets.FirstOrDefault(IsBasePreset);
            if (prf == null)
                throw new System.NullReferenceException("基础预设不存在");

            if (baseProfile.Videos != null)
            {
                // The base preset's own Videos list takes precedence over the profile's list, but
                // neither is used unless baseProfile.Videos is non-null.
                ProfileVideo[] baseVideo = prf.Videos ?? baseProfile.Videos;
                // For a preset whose key is "base", compared case-insensitively, only names that
                // match a codec with IsEncoder false are kept. For any other key, only names
                // containing the fixed substring are kept.
                if (string.Equals(CurProfile.Presets[0].Key, "base", System.StringComparison.OrdinalIgnoreCase))
                {
                    var codecs = CodecInfo.Codecs.Where(w => !w.IsEncoder).Select(s => s.Name).ToArray();
                    cmbVideoEnc.Items.AddRange(baseVideo.Select(w => w.Name).Where(s => codecs.Contains(s)).OrderBy(x => x, new NumericStringComparer()).Cast<object>().ToArray());
                }
                else
                {
                    cmbVideoEnc.Items.AddRange(baseVideo.Select(w => w.Name).Where(s => s.Contains("CPU 编码")).OrderBy(x => x, new NumericStringComparer()).Cast<object>().ToArray());
                }
            }

            // If filtering left no names, the default item becomes the only entry, so setting
            // SelectedIndex to 0 later always has an item to select.
            if (cmbVideoEnc.Items.Count <= 0)
                cmbVideoEnc.Items.Add(LanguageKey.DefaultItem);

            // These lists put the default item first, so index 0 means "keep the preset's value"
            // when the form closes.
            cmbResolution.Items.Add(LanguageKey.DefaultItem);
            cmbResolution.Items.AddRange(resolutionList.Cast<object>().ToArray());

            cmbFrame.Items.Add(LanguageKey.DefaultItem);
            cmbFrame.Items.AddRange(frameRateList.Cast<object>().ToArray());

            cmbBitRate.Items.Add(LanguageKey.DefaultItem);
            cmbBitRate.Items.AddRange(bitRateList.Cast<object>().ToArray());

            if (baseProfile.Audios != null)
            {
                ProfileAudio[] baseAudio = baseProfile.Audios;
                // Audio names are taken from the profile only, with no preset-level override, and
                // the substring filter applies whatever the preset key is.
                cmbAudioEnc.Items.AddRange(baseAudio.Select(w => w.Name).Where(s => s.Contains("CPU 编码")).OrderBy(x => x, new NumericStringComparer()).Cast<object>().ToArray());
            }

            if (cmbAudioEnc.Items.Count <= 0)
                cmbAudioEnc.Items.Add(LanguageKey.DefaultItem);

            cmbChannel.Items.Add(LanguageKey.DefaultItem);
            cmbChannel.Items.AddRange(channelList.Cast<object>().ToArray());

            cmbSampleRate.Items.Add(LanguageKey.DefaultItem);
            cmbSampleRate.Items.AddRange(sampleRateList.Cast<object>().ToArray());

            cmbAudioBitRate.Items.Add(LanguageKey.DefaultItem);
            cmbAudioBitRate.Items.AddRange(audioBitRateList.Cast<object>().ToArray());

            // Each list starts on its first item; OnLoad then selects the preset's own values.
            foreach (var combo in new[] { cmbVideoEnc, cmbResolution, cmbFrame, cmbBitRate, cmbAudioEnc, cmbChannel, cmbSampleRate, cmbAudioBitRate })
                combo.SelectedIndex = 0;
        }

        protected override void OnFormClosed(System.Windows.Forms.FormClosedEventArgs e)
        {
            // Splits a resolution such as "1280x720" into "1280" and "720". For the default item
            // the parts are not read, because Width and Height then come from the current preset.
            var WH = cmbResolution.SelectedItem.ToStr().Split(new string[] { "x" }, System.StringSplitOptions.RemoveEmptyEntries);
            // The disabled button marks the chosen mode, as OnLoad reads it back: high quality is
            // 1, standard 0, and custom (both buttons enabled) -1, the custom bitrate.
            Quality = btnHigheQ.Enabled ? (btnStandard.Enabled ? -1 : 0) : 1;

            // The new profile copies CurProfile, and its Presets array is then replaced with a
            // single entry.
            var p = new Profile(CurProfile);

            // Video and Audio are built only when the source preset has them; a null section stays
            // null and its combo boxes are ignored. Channel and audio bitrate items that are
            // DisplayString store their Value rather than their display text. For these two boxes
            // the default item is compared through ToStr.
            p.Presets = new[] {
                new ProfilePreset(CurProfile.Presets[0])
                {
                    // A fresh Guid and the key "Temp" set the edited preset apart from the preset
                    // it was copied from.
                    Guid = System.Guid.NewGuid(),
                    Key = "Temp",
                    Video = CurProfile.Presets[0].Video == null ? null : new ProfileVideo()
                    {
                        Codec = Equals(LanguageKey.DefaultItem, cmbVideoEnc.SelectedItem) ? CurProfile.Presets[0].Video.Codec : cmbVideoEnc.SelectedItem.ToStr(),
                        FrameRate = Equals(LanguageKey.DefaultItem, cmbFrame.SelectedItem) ? CurProfile.Presets[0].Video.FrameRate : cmbFrame.SelectedItem.ToStr(),
                        BitRate = Equals(LanguageKey.DefaultItem, cmbBitRate.SelectedItem) ? CurProfile.Presets[0].Video.BitRate : cmbBitRate.SelectedItem.ToStr(),
                        Width = Equals(LanguageKey.DefaultItem, cmbResolution.SelectedItem) ? CurProfile.Presets[0].Video.Width : WH[0],
                        Height = Equals(LanguageKey.DefaultItem, cmbResolution.SelectedItem) ? CurProfile.Presets[0].Video.Height : WH[1],
                    },
                    Audio = CurProfile.Presets[0].Audio == null ? null : new ProfileAudio()
                    {
                        Codec = Equals(LanguageKey.DefaultItem, cmbAudioEnc.SelectedItem) ? CurProfile.Presets[0].Audio.Codec : cmbAudioEnc.SelectedItem.ToStr(),
                        Channels = Equals(LanguageKey.DefaultItem, cmbChannel.SelectedItem.ToStr()) ? CurProfile.Presets[0].Audio.Channels : (cmbChannel.SelectedItem is DisplayString ? ((DisplayString)cmbChannel.SelectedItem).Value : cmbChannel.SelectedItem.ToStr()),
                        SampleRate = Equals(LanguageKey.DefaultItem, cmbSampleRate.SelectedItem) ? CurProfile.Presets[0].Audio.SampleRate : cmbSampleRate.SelectedItem.ToStr(),
                        BitRate = Equals(LanguageKey.DefaultItem, cmbAudioBitRate.SelectedItem.ToStr()) ? CurProfile.Presets[0].Audio.BitRate : (cmbAudioBitRate.SelectedItem is DisplayString ? ((DisplayString)cmbAudioBitRate.SelectedItem).Value : cmbAudioBitRate.SelectedItem.ToStr()),
                    }
                },
            };

            // CurProfile is replaced before base.OnFormClosed raises FormClosed, so handlers of
            // that event already see the edited profile.
            CurProfile = p;
            base.OnFormClosed(e);
        }
    }
}
