using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
using System.Windows.Forms;
using VideoConverter.Controls;
using VideoConverter.ProfileManager;

namespace VideoConverter
{
    [DesignerGenerated]
    public partial class FormSettingPreset : FormSkinFramePop
    {
        private System.ComponentModel.IContainer components;
        private ImageButton _btnHigheQ;
        private ImageButton _btnStandard;
        private ImageButton _btnCustom;
        private Label _lbVideoCodec;
        private Label _lbResolution;
        private Label _lbBitRate;
        private Label _lbFrame;
        private Label _lbSampleRate;
        private Label _lbAudioBitRate;
        private Label _lbChannel;
        private Label _lbAudioEnc;
        private ImageComboBox _cmbVideoEnc;
        private ImageComboBox _cmbBitRate;
        private ImageComboBox _cmbResolution;
        private ImageComboBox _cmbFrame;
        private ImageComboBox _cmbAudioBitRate;
        private ImageComboBox _cmbChannel;
        private ImageComboBox _cmbSampleRate;
        private ImageComboBox _cmbAudioEnc;
        private Panel _PnlAudio;
        private Label _lbaudio;
        private Panel _pnlVideo;
        private Label _CustLabel1;
        private Panel _pnlQuality;
        private ImageLine _ImageLine1;
        private ImageLine _ImageLine2;
        private Label _lblVideoCodec;
        private Panel _pnlBottom;
        private RoundButton _btnOK;
        private RoundButton _btnCancel;
        private Profile currentProfile;
        private Profile[] presetProfiles;
        private int selectedIndex;
        private static string[] resolutionList;
        private static string[] bitRateList;
        private static string[] frameRateList;
        private static DisplayString[] videoEncoderList;
        private static string[] sampleRateList;
        private static string[] audioBitRateList;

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
