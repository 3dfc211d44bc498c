using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VideoConverter.Controls;
using VideoConverter.Controls.Custom;

namespace VideoConverter
{
    public partial class FormEdit : FormSkinFramePop
    {
        internal virtual RoundButton btnOK
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return idS3AhBnGM;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(XP1oqitaQr);
                if (idS3AhBnGM != null)
                {
                    idS3AhBnGM.Click -= handler;
                }

                idS3AhBnGM = value;
                if (idS3AhBnGM != null)
                {
                    idS3AhBnGM.Click += handler;
                }
            }
        }

        internal virtual Panel pnlPlayer
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return aCG3EVQv9H;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                aCG3EVQv9H = value;
            }
        }

        internal virtual ImageVolumeButton btnPlayerVolume
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return NiO3j7HeOY;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                NiO3j7HeOY = value;
            }
        }

        internal virtual CustTrackBar tbProgressBar
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return wyf39VM6qM;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                wyf39VM6qM = value;
            }
        }

        internal virtual ImageCheckBox btnPlay
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return PSk365y1Ax;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                PSk365y1Ax = value;
            }
        }

        internal virtual ImageButtonEx btnPre
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return Kq03M5FHCB;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                Kq03M5FHCB = value;
            }
        }

        internal virtual ImageButtonEx btnNext
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return PO13OV8Ras;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                PO13OV8Ras = value;
            }
        }

        internal virtual Label lblTotalTime
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return o2437MSE86;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                o2437MSE86 = value;
            }
        }

        internal virtual Label lbSubtitle
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return rt43Y8jASK;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                rt43Y8jASK = value;
            }
        }

        internal virtual TextBoxEx txtSubtitle
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return k4e3wJwbmi;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(BBwovuVOe6);
                if (k4e3wJwbmi != null)
                {
                    k4e3wJwbmi.TextChanged -= handler;
                }

                k4e3wJwbmi = value;
                if (k4e3wJwbmi != null)
                {
                    k4e3wJwbmi.TextChanged += handler;
                }
            }
        }

        internal virtual ImageButton btnSubtitleFont
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return WDY3cvKobV;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(uLwoJDRnbj);
                if (WDY3cvKobV != null)
                {
                    WDY3cvKobV.Click -= handler;
                }

                WDY3cvKobV = value;
                if (WDY3cvKobV != null)
                {
                    WDY3cvKobV.Click += handler;
                }
            }
        }

        internal virtual ImageButton btnSubtitlePath
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return t1D31gIBV1;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(W9soKt59Fs);
                if (t1D31gIBV1 != null)
                {
                    t1D31gIBV1.Click -= handler;
                }

                t1D31gIBV1 = value;
                if (t1D31gIBV1 != null)
                {
                    t1D31gIBV1.Click += handler;
                }
            }
        }

        internal virtual ImageButton btnSubtitleCharset
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return KYG3ziOqtv;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(Abjot72HFZ);
                if (KYG3ziOqtv != null)
                {
                    KYG3ziOqtv.Click -= handler;
                }

                KYG3ziOqtv = value;
                if (KYG3ziOqtv != null)
                {
                    KYG3ziOqtv.Click += handler;
                }
            }
        }

        internal virtual ImageButton btnSubtitleSearch
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return u4bFZGx051;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(VZ7oxuBPAp);
                if (u4bFZGx051 != null)
                {
                    u4bFZGx051.Click -= handler;
                }

                u4bFZGx051 = value;
                if (u4bFZGx051 != null)
                {
                    u4bFZGx051.Click += handler;
                }
            }
        }

        internal virtual Label lbSubTitlePV0
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return LtFF2A0op9;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                LtFF2A0op9 = value;
            }
        }

        internal virtual Label lbSubTitlePV
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return IYUFImJslg;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                IYUFImJslg = value;
            }
        }

        internal virtual Label lbSubtitleTV0
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return vJbFgCdGSD;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                vJbFgCdGSD = value;
            }
        }

        internal virtual Label lbSubtitleTV
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return L2pFq88uAW;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                L2pFq88uAW = value;
            }
        }

        internal virtual CustTrackBar tbSubtitleP
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return rVHFm38gP9;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(M0qoWXcpGR);
                if (rVHFm38gP9 != null)
                {
                    rVHFm38gP9.Scroll -= handler;
                }

                rVHFm38gP9 = value;
                if (rVHFm38gP9 != null)
                {
                    rVHFm38gP9.Scroll += handler;
                }
            }
        }

        internal virtual CustTrackBar tbSubtitleT
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return Fm2FT6qtQn;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                Fm2FT6qtQn = value;
            }
        }

        internal virtual Label lbSubtitlePos
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return DdCF0yB0fa;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                DdCF0yB0fa = value;
            }
        }

        internal virtual Label lbSubtitleT
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return oh9FuwaIpG;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                oh9FuwaIpG = value;
            }
        }

        internal virtual ImageButton btnSubtitleTop
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return pjoFhtrwNW;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(pPwod8IRwv);
                if (pjoFhtrwNW != null)
                {
                    pjoFhtrwNW.Click -= handler;
                }

                pjoFhtrwNW = value;
                if (pjoFhtrwNW != null)
                {
                    pjoFhtrwNW.Click += handler;
                }
            }
        }

        internal virtual ImageButton btnSubtitleMiddle
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return mqRFN5lM6R;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(pPwod8IRwv);
                if (mqRFN5lM6R != null)
                {
                    mqRFN5lM6R.Click -= handler;
                }

                mqRFN5lM6R = value;
                if (mqRFN5lM6R != null)
                {
                    mqRFN5lM6R.Click += handler;
                }
            }
        }

        internal virtual ImageButton btnSubtitleBottom
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return rqJF8JdVUw;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(pPwod8IRwv);
                if (rqJF8JdVUw != null)
                {
                    rqJF8JdVUw.Click -= handler;
                }

                rqJF8JdVUw = value;
                if (rqJF8JdVUw != null)
                {
                    rqJF8JdVUw.Click += handler;
                }
            }
        }
    }
}
