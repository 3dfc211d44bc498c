using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;
using VideoConverter.Controls;
using VideoConverter.ProfileManager;

namespace VideoConverter
{
    [DesignerGenerated]
    public partial class FormSettingPreset : FormSkinFramePop
    {
        private System.ComponentModel.IContainer components;
        private ImageButton m_btnHigheQ;
        private ImageButton m_btnStandard;
        private ImageButton m_btnCustom;
        private Label m_lbVideoCodec;
        private Label m_lbResolution;
        private Label m_lbBitRate;
        private Label m_lbFrame;
        private Label m_lbSampleRate;
        private Label m_lbAudioBitRate;
        private Label m_lbChannel;
        private Label m_lbAudioEnc;
        private ImageComboBox m_cmbVideoEnc;
        private ImageComboBox m_cmbBitRate;
        private ImageComboBox m_cmbResolution;
        private ImageComboBox m_cmbFrame;
        private ImageComboBox m_cmbAudioBitRate;
        private ImageComboBox m_cmbChannel;
        private ImageComboBox m_cmbSampleRate;
        private ImageComboBox m_cmbAudioEnc;
        private Panel m_PnlAudio;
        private Label m_lbaudio;
        private Panel m_pnlVideo;
        private Label m_CustLabel1;
        private Panel m_pnlQuality;
        private ImageLine m_ImageLine1;
        private ImageLine m_ImageLine2;
        private Label m_lblVideoCodec;
        private Panel m_pnlBottom;
        private RoundButton m_btnOK;
        private RoundButton m_btnCancel;
        private Profile m_CurProfile;
        private Profile[] m_tProfiles;
        private int m_Quality;
        private static string[] resolutionList = { "320x240", "480x360", "640x360", "640x480", "720x480", "720x576", "854x480", "960x540", "1280x720", "1920x1080", "2560x1440", "3840x2160" };
        private static string[] bitRateList = { "256", "512", "768", "1000", "1500", "2000", "3000", "4000", "5000", "8000" };
        private static string[] frameRateList = { "10", "15", "23.976", "24", "25", "29.97", "30", "50", "60" };
        private static DisplayString[] channelList = ChannelInfo.Channels.Select(c => new DisplayString(c.Name)).ToArray();
        private static string[] sampleRateList = { "22050", "32000", "44100", "48000" };
        private static DisplayString[] audioBitRateList = new[] { "64", "96", "128", "160", "192", "256", "320" }.Select(b => new DisplayString(b)).ToArray();

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
    }
}
