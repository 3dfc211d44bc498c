using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using AssemConverter.Media;
using Microsoft.VisualBasic.CompilerServices;
using VideoConverter.Controls;
using VideoConverter.Controls.Custom;

namespace VideoConverter
{
    [DesignerGenerated()]
    public partial class FormTrim : FormSkinFramePop
    {

        // Form 替代 Dispose 以清理组件列表。
        [DebuggerNonUserCode()]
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
                private IContainer components;
        private Panel pnltop;
        private PicturePlayer picPlayer;
        private Panel pnlBottom;
        private RoundButton btnOK;
        private RoundButton btnCancel;
        private Panel pnlPlayer;
        private Label lbTotalTime;
        private ImageButtonEx btnPre;
        private ImageButtonEx btnNext;
        private Controls.ImageCheckBox btnPlay;
        private Controls.Custom.CustTrackBar tbProgressBar;
        private Controls.ImageVolumeButton btnPlayerVolume;
        private Panel pnlleft;
        private ToolTip ToolTip1;
        private Controls.ImageButton btnReset;
        private ImageLine ImageLine4;
        private RoundDropDownList cmbTrimPreferences;
        private ComboBoxEx ComboBoxEx1;
        private Label lbTrimPreferences;
        private Controls.ImageButton btnTrimAddTrim;
        private Label lbTrimStart;
        private Label lbTrimStop;
        private UpDownBoxTime UpDownTrimStop;
        private UpDownBoxTime UpDownTrimStart;
        private Controls.ImageCheckBox chkTrimPlayback;

        private log4net.ILog log;
        private bool M_IsPause;
        private bool MustScrollToCurTime;
        private bool IsDispatchUpdatingPlayTime;

        private bool IsDispose = false;
        private FFMpeg.ConvertTask cTask;

        private TaskItem PTaskItem;

        public Func<ClipRange,FFMpeg.ClipTime> ClipRT;
        public Func<FFMpeg.ClipTime[], ClipRange, FFMpeg.ClipTime[]> ClipTRT;
        Func<IEnumerable<long>, ClipRange, IEnumerable<long>> arv;
        Func<long, long> brv;
    }

}
