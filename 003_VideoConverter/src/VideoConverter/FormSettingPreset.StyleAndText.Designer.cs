#pragma warning disable 1591

namespace VideoConverter
{
    using ArtCore.Controls;
    using System.Resources;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    public partial class FormSettingPreset : FormSkinFramePop
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void rehrTIBn5E()
        {
            this.OTwNo52hCWCtdpSy11g8(this, oNZQrw2h0LXjqYZKWMwO());

            this.oHtNbH2VJQpKAHbRYQAA(this.cmbVideoEnc, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.tRkuyf2LWxuNIdrFpeR3(this.cmbVideoEnc, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.V0nuxV2Vs9vC6lN37gtK(this.cmbVideoEnc, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.enGjiC2Vj6sG4gSCZ590(this.cmbVideoEnc, TNDEvN2LYFIhfFxfisEA());
            this.jUCZNR2VpPH5SD6tOkI1(this.cmbVideoEnc, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.A3JvKb2Ve5tYWcvBJ29X(this.cmbVideoEnc, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.g9RdIj2VfRdtLMcvJVAs(this.cmbVideoEnc, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.waEH1q2VSJTHWrA9XRJk(this.cmbVideoEnc, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.sYT3Cq2V0DmtSfYqLko3(this.cmbVideoEnc, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.noNwqt2V43YpBaimDxLF(this.cmbVideoEnc, TNDEvN2LYFIhfFxfisEA());
            this.KNsbtd2V8lPlrkB0SC3O(this.cmbVideoEnc, TNDEvN2LYFIhfFxfisEA());
            this.HXGGQy2Vbl267wFobDqo(this.cmbVideoEnc, TNDEvN2LYFIhfFxfisEA());
            this.MjMT8l2Lvtvemf5mKX0w(this.cmbVideoEnc, g0aRj62hFLpFGZCQn34u());

            this.oHtNbH2VJQpKAHbRYQAA(this.cmbResolution, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.tRkuyf2LWxuNIdrFpeR3(this.cmbResolution, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.V0nuxV2Vs9vC6lN37gtK(this.cmbResolution, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.enGjiC2Vj6sG4gSCZ590(this.cmbResolution, TNDEvN2LYFIhfFxfisEA());
            this.jUCZNR2VpPH5SD6tOkI1(this.cmbResolution, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.A3JvKb2Ve5tYWcvBJ29X(this.cmbResolution, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.g9RdIj2VfRdtLMcvJVAs(this.cmbResolution, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.waEH1q2VSJTHWrA9XRJk(this.cmbResolution, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.sYT3Cq2V0DmtSfYqLko3(this.cmbResolution, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.noNwqt2V43YpBaimDxLF(this.cmbResolution, TNDEvN2LYFIhfFxfisEA());
            this.KNsbtd2V8lPlrkB0SC3O(this.cmbResolution, TNDEvN2LYFIhfFxfisEA());
            this.HXGGQy2Vbl267wFobDqo(this.cmbResolution, TNDEvN2LYFIhfFxfisEA());
            this.MjMT8l2Lvtvemf5mKX0w(this.cmbResolution, g0aRj62hFLpFGZCQn34u());

            this.oHtNbH2VJQpKAHbRYQAA(this.cmbFrame, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.tRkuyf2LWxuNIdrFpeR3(this.cmbFrame, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.V0nuxV2Vs9vC6lN37gtK(this.cmbFrame, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.enGjiC2Vj6sG4gSCZ590(this.cmbFrame, TNDEvN2LYFIhfFxfisEA());
            this.jUCZNR2VpPH5SD6tOkI1(this.cmbFrame, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.A3JvKb2Ve5tYWcvBJ29X(this.cmbFrame, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.g9RdIj2VfRdtLMcvJVAs(this.cmbFrame, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.waEH1q2VSJTHWrA9XRJk(this.cmbFrame, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.sYT3Cq2V0DmtSfYqLko3(this.cmbFrame, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.noNwqt2V43YpBaimDxLF(this.cmbFrame, TNDEvN2LYFIhfFxfisEA());
            this.KNsbtd2V8lPlrkB0SC3O(this.cmbFrame, TNDEvN2LYFIhfFxfisEA());
            this.HXGGQy2Vbl267wFobDqo(this.cmbFrame, TNDEvN2LYFIhfFxfisEA());
            this.MjMT8l2Lvtvemf5mKX0w(this.cmbFrame, g0aRj62hFLpFGZCQn34u());

            this.oHtNbH2VJQpKAHbRYQAA(this.cmbBitRate, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.tRkuyf2LWxuNIdrFpeR3(this.cmbBitRate, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.V0nuxV2Vs9vC6lN37gtK(this.cmbBitRate, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.enGjiC2Vj6sG4gSCZ590(this.cmbBitRate, TNDEvN2LYFIhfFxfisEA());
            this.jUCZNR2VpPH5SD6tOkI1(this.cmbBitRate, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.A3JvKb2Ve5tYWcvBJ29X(this.cmbBitRate, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.g9RdIj2VfRdtLMcvJVAs(this.cmbBitRate, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.waEH1q2VSJTHWrA9XRJk(this.cmbBitRate, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.sYT3Cq2V0DmtSfYqLko3(this.cmbBitRate, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.noNwqt2V43YpBaimDxLF(this.cmbBitRate, TNDEvN2LYFIhfFxfisEA());
            this.KNsbtd2V8lPlrkB0SC3O(this.cmbBitRate, TNDEvN2LYFIhfFxfisEA());
            this.HXGGQy2Vbl267wFobDqo(this.cmbBitRate, TNDEvN2LYFIhfFxfisEA());
            this.MjMT8l2Lvtvemf5mKX0w(this.cmbBitRate, g0aRj62hFLpFGZCQn34u());

            this.oHtNbH2VJQpKAHbRYQAA(this.cmbAudioEnc, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.tRkuyf2LWxuNIdrFpeR3(this.cmbAudioEnc, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.V0nuxV2Vs9vC6lN37gtK(this.cmbAudioEnc, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.enGjiC2Vj6sG4gSCZ590(this.cmbAudioEnc, TNDEvN2LYFIhfFxfisEA());
            this.jUCZNR2VpPH5SD6tOkI1(this.cmbAudioEnc, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.A3JvKb2Ve5tYWcvBJ29X(this.cmbAudioEnc, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.g9RdIj2VfRdtLMcvJVAs(this.cmbAudioEnc, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.waEH1q2VSJTHWrA9XRJk(this.cmbAudioEnc, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.sYT3Cq2V0DmtSfYqLko3(this.cmbAudioEnc, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.noNwqt2V43YpBaimDxLF(this.cmbAudioEnc, TNDEvN2LYFIhfFxfisEA());
            this.KNsbtd2V8lPlrkB0SC3O(this.cmbAudioEnc, TNDEvN2LYFIhfFxfisEA());
            this.HXGGQy2Vbl267wFobDqo(this.cmbAudioEnc, TNDEvN2LYFIhfFxfisEA());
            this.MjMT8l2Lvtvemf5mKX0w(this.cmbAudioEnc, g0aRj62hFLpFGZCQn34u());

            this.oHtNbH2VJQpKAHbRYQAA(this.cmbSampleRate, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.tRkuyf2LWxuNIdrFpeR3(this.cmbSampleRate, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.V0nuxV2Vs9vC6lN37gtK(this.cmbSampleRate, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.enGjiC2Vj6sG4gSCZ590(this.cmbSampleRate, TNDEvN2LYFIhfFxfisEA());
            this.jUCZNR2VpPH5SD6tOkI1(this.cmbSampleRate, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.A3JvKb2Ve5tYWcvBJ29X(this.cmbSampleRate, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.g9RdIj2VfRdtLMcvJVAs(this.cmbSampleRate, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.waEH1q2VSJTHWrA9XRJk(this.cmbSampleRate, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.sYT3Cq2V0DmtSfYqLko3(this.cmbSampleRate, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.noNwqt2V43YpBaimDxLF(this.cmbSampleRate, TNDEvN2LYFIhfFxfisEA());
            this.KNsbtd2V8lPlrkB0SC3O(this.cmbSampleRate, TNDEvN2LYFIhfFxfisEA());
            this.HXGGQy2Vbl267wFobDqo(this.cmbSampleRate, TNDEvN2LYFIhfFxfisEA());
            this.MjMT8l2Lvtvemf5mKX0w(this.cmbSampleRate, g0aRj62hFLpFGZCQn34u());

            this.oHtNbH2VJQpKAHbRYQAA(this.cmbChannel, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.tRkuyf2LWxuNIdrFpeR3(this.cmbChannel, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.V0nuxV2Vs9vC6lN37gtK(this.cmbChannel, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.enGjiC2Vj6sG4gSCZ590(this.cmbChannel, TNDEvN2LYFIhfFxfisEA());
            this.jUCZNR2VpPH5SD6tOkI1(this.cmbChannel, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.A3JvKb2Ve5tYWcvBJ29X(this.cmbChannel, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.g9RdIj2VfRdtLMcvJVAs(this.cmbChannel, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.waEH1q2VSJTHWrA9XRJk(this.cmbChannel, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.sYT3Cq2V0DmtSfYqLko3(this.cmbChannel, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.noNwqt2V43YpBaimDxLF(this.cmbChannel, TNDEvN2LYFIhfFxfisEA());
            this.KNsbtd2V8lPlrkB0SC3O(this.cmbChannel, TNDEvN2LYFIhfFxfisEA());
            this.HXGGQy2Vbl267wFobDqo(this.cmbChannel, TNDEvN2LYFIhfFxfisEA());
            this.MjMT8l2Lvtvemf5mKX0w(this.cmbChannel, g0aRj62hFLpFGZCQn34u());

            this.oHtNbH2VJQpKAHbRYQAA(this.cmbAudioBitRate, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.tRkuyf2LWxuNIdrFpeR3(this.cmbAudioBitRate, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.V0nuxV2Vs9vC6lN37gtK(this.cmbAudioBitRate, Rs58iG2Lo0P5AQMQ1mJ5(63, 58, 59));
            this.enGjiC2Vj6sG4gSCZ590(this.cmbAudioBitRate, TNDEvN2LYFIhfFxfisEA());
            this.jUCZNR2VpPH5SD6tOkI1(this.cmbAudioBitRate, Rs58iG2Lo0P5AQMQ1mJ5(47, 43, 44));
            this.A3JvKb2Ve5tYWcvBJ29X(this.cmbAudioBitRate, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.g9RdIj2VfRdtLMcvJVAs(this.cmbAudioBitRate, Rs58iG2Lo0P5AQMQ1mJ5(61, 57, 58));
            this.waEH1q2VSJTHWrA9XRJk(this.cmbAudioBitRate, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.sYT3Cq2V0DmtSfYqLko3(this.cmbAudioBitRate, Rs58iG2Lo0P5AQMQ1mJ5(86, 82, 83));
            this.noNwqt2V43YpBaimDxLF(this.cmbAudioBitRate, TNDEvN2LYFIhfFxfisEA());
            this.KNsbtd2V8lPlrkB0SC3O(this.cmbAudioBitRate, TNDEvN2LYFIhfFxfisEA());
            this.HXGGQy2Vbl267wFobDqo(this.cmbAudioBitRate, TNDEvN2LYFIhfFxfisEA());
            this.MjMT8l2Lvtvemf5mKX0w(this.cmbAudioBitRate, g0aRj62hFLpFGZCQn34u());
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void eevr0WIfbR()
        {
            this.ySffg32VUCpAEDMHuCLv(this, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(44864), J582Mv2LanB4qGeS95q5(44892)));
            this.btnOK.TextStr = (string)this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(11598), J582Mv2LanB4qGeS95q5(11438));
            this.btnCancel.TextStr = (string)this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(4208), J582Mv2LanB4qGeS95q5(4224));
            this.zwp9l22hbwsiSI49sif4(this.pnlQuality, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(44922), J582Mv2LanB4qGeS95q5(44952)));
            this.EhPFx42LKKZYNlgwIPHT(this.btnHigheQ, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(44970), J582Mv2LanB4qGeS95q5(44096)));
            this.EhPFx42LKKZYNlgwIPHT(this.btnStandard, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(44998), J582Mv2LanB4qGeS95q5(44016)));
            this.EhPFx42LKKZYNlgwIPHT(this.btnCustom, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(42792), J582Mv2LanB4qGeS95q5(44058)));
            this.zwp9l22hbwsiSI49sif4(this.pnlVideo, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(37774), J582Mv2LanB4qGeS95q5(11396)));
            this.K8jDln2VAWoHxuBIcTmx(this.lbVideoCodec, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(45034), J582Mv2LanB4qGeS95q5(45060)));
            this.K8jDln2VAWoHxuBIcTmx(this.lbFrame, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(45086), J582Mv2LanB4qGeS95q5(45110)));
            this.K8jDln2VAWoHxuBIcTmx(this.lbResolution, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(45144), J582Mv2LanB4qGeS95q5(44224)));
            this.K8jDln2VAWoHxuBIcTmx(this.lbBitRate, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(45168), J582Mv2LanB4qGeS95q5(44590)));
            this.zwp9l22hbwsiSI49sif4(this.PnlAudio, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(25326), J582Mv2LanB4qGeS95q5(11410)));
            this.K8jDln2VAWoHxuBIcTmx(this.lbAudioEnc, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(45186), J582Mv2LanB4qGeS95q5(45212)));
            this.K8jDln2VAWoHxuBIcTmx(this.lbSampleRate, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(45238), J582Mv2LanB4qGeS95q5(45264)));
            this.K8jDln2VAWoHxuBIcTmx(this.lbChannel, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(45290), J582Mv2LanB4qGeS95q5(45290)));
            this.K8jDln2VAWoHxuBIcTmx(this.lbAudioBitRate, this.nwkVCe2hBkYyic9ptn2E(J582Mv2LanB4qGeS95q5(45168), J582Mv2LanB4qGeS95q5(45264)));
        }
#pragma warning restore 1591
    }
}
