using System;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VideoConverter.Controls;
using VideoConverter.ProfileManager;

namespace VideoConverter
{
    public partial class FormSettingPreset : FormSkinFramePop
    {
        internal virtual ImageButton btnHigheQ
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_btnHigheQ;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = new EventHandler(this.btnHigheQ_Click);
                if (this.m_btnHigheQ != null)
                {
                    this.m_btnHigheQ.Click -= value2;
                }
                this.m_btnHigheQ = value;
                if (this.m_btnHigheQ != null)
                {
                    this.m_btnHigheQ.Click += value2;
                }
            }
        }

        internal virtual ImageButton btnStandard
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_btnStandard;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = new EventHandler(this.btnStandard_Click);
                if (this.m_btnStandard != null)
                {
                    this.m_btnStandard.Click -= value2;
                }
                this.m_btnStandard = value;
                if (this.m_btnStandard != null)
                {
                    this.m_btnStandard.Click += value2;
                }
            }
        }

        internal virtual ImageButton btnCustom
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_btnCustom;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = new EventHandler(this.btnCustom_Click);
                if (this.m_btnCustom != null)
                {
                    this.m_btnCustom.Click -= value2;
                }
                this.m_btnCustom = value;
                if (this.m_btnCustom != null)
                {
                    this.m_btnCustom.Click += value2;
                }
            }
        }

        internal virtual Label lbVideoCodec
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_lbVideoCodec;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_lbVideoCodec = value;
            }
        }

        internal virtual Label lbResolution
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_lbResolution;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_lbResolution = value;
            }
        }

        internal virtual Label lbBitRate
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_lbBitRate;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_lbBitRate = value;
            }
        }

        internal virtual Label lbFrame
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_lbFrame;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_lbFrame = value;
            }
        }

        internal virtual Label lbSampleRate
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_lbSampleRate;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_lbSampleRate = value;
            }
        }

        internal virtual Label lbAudioBitRate
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_lbAudioBitRate;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_lbAudioBitRate = value;
            }
        }

        internal virtual Label lbChannel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_lbChannel;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_lbChannel = value;
            }
        }

        internal virtual Label lbAudioEnc
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_lbAudioEnc;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_lbAudioEnc = value;
            }
        }

        internal virtual ImageComboBox cmbVideoEnc
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_cmbVideoEnc;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_cmbVideoEnc = value;
            }
        }

        internal virtual ImageComboBox cmbBitRate
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_cmbBitRate;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_cmbBitRate = value;
            }
        }

        internal virtual ImageComboBox cmbResolution
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_cmbResolution;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_cmbResolution = value;
            }
        }

        internal virtual ImageComboBox cmbFrame
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_cmbFrame;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_cmbFrame = value;
            }
        }

        internal virtual ImageComboBox cmbAudioBitRate
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_cmbAudioBitRate;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_cmbAudioBitRate = value;
            }
        }

        internal virtual ImageComboBox cmbChannel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_cmbChannel;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_cmbChannel = value;
            }
        }

        internal virtual ImageComboBox cmbSampleRate
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_cmbSampleRate;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_cmbSampleRate = value;
            }
        }

        internal virtual ImageComboBox cmbAudioEnc
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_cmbAudioEnc;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_cmbAudioEnc = value;
            }
        }

        internal virtual Panel PnlAudio
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_PnlAudio;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_PnlAudio = value;
            }
        }

        internal virtual Label lbaudio
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_lbaudio;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_lbaudio = value;
            }
        }

        internal virtual Panel pnlVideo
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_pnlVideo;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_pnlVideo = value;
            }
        }

        internal virtual Label CustLabel1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_CustLabel1;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_CustLabel1 = value;
            }
        }

        internal virtual Panel pnlQuality
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_pnlQuality;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_pnlQuality = value;
            }
        }

        internal virtual ImageLine ImageLine1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_ImageLine1;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_ImageLine1 = value;
            }
        }

        internal virtual ImageLine ImageLine2
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_ImageLine2;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_ImageLine2 = value;
            }
        }

        internal virtual Label lblVideoCodec
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_lblVideoCodec;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_lblVideoCodec = value;
            }
        }

        private Panel pnlBottom
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_pnlBottom;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this.m_pnlBottom = value;
            }
        }

        internal virtual RoundButton btnOK
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_btnOK;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = new EventHandler(this.btnOK_Click);
                if (this.m_btnOK != null)
                {
                    this.m_btnOK.Click -= value2;
                }
                this.m_btnOK = value;
                if (this.m_btnOK != null)
                {
                    this.m_btnOK.Click += value2;
                }
            }
        }

        internal virtual RoundButton btnCancel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_btnCancel;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = new EventHandler(this.btnCancel_Click);
                if (this.m_btnCancel != null)
                {
                    this.m_btnCancel.Click -= value2;
                }
                this.m_btnCancel = value;
                if (this.m_btnCancel != null)
                {
                    this.m_btnCancel.Click += value2;
                }
            }
        }

        public VideoConverter.ProfileManager.Profile CurProfile {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_CurProfile;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.m_CurProfile = value;
            }
        }

        private Profile[] tProfiles
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_tProfiles;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.m_tProfiles = value;
            }
        }

        public int Quality {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.m_Quality;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.m_Quality = value;
            }
        }
    }
}
