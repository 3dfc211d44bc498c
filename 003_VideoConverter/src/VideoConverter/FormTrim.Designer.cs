using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using AssemConverter.Media;
using FFMpeg = AssemConverter.Media.FFMpeg;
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

        // The controls the dialog's code reads, laid out plainly: the player with its play bar on
        // the left, the trim settings on the right, OK and Cancel at the bottom.
        private void InitializeComponent()
        {
            components = new Container();
            pnltop = new Panel();
            pnlPlayer = new Panel();
            picPlayer = new PicturePlayer();
            pnlBottom = new Panel();
            pnlleft = new Panel();
            btnOK = new RoundButton();
            btnCancel = new RoundButton();
            lbTotalTime = new Label();
            btnPre = new ImageButtonEx();
            btnNext = new ImageButtonEx();
            btnPlay = new Controls.ImageCheckBox();
            tbProgressBar = new Controls.Custom.CustTrackBar();
            btnPlayerVolume = new Controls.ImageVolumeButton();
            ToolTip1 = new ToolTip(components);
            btnReset = new Controls.ImageButton();
            cmbTrimPreferences = new RoundDropDownList();
            lbTrimPreferences = new Label();
            btnTrimAddTrim = new Controls.ImageButton();
            lbTrimStart = new Label();
            lbTrimStop = new Label();
            UpDownTrimStart = new UpDownBoxTime();
            UpDownTrimStop = new UpDownBoxTime();
            chkTrimPlayback = new Controls.ImageCheckBox();
            SuspendLayout();

            picPlayer.BackColor = System.Drawing.Color.Black;
            picPlayer.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            picPlayer.Bounds = new System.Drawing.Rectangle(0, 0, 636, 414);
            picPlayer.TabStop = false;
            tbProgressBar.Bounds = new System.Drawing.Rectangle(0, 0, 620, 23);
            tbProgressBar.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            tbProgressBar.EnableClipRanges = true;
            btnPre.Bounds = new System.Drawing.Rectangle(10, 28, 32, 32);
            btnPlay.Bounds = new System.Drawing.Rectangle(46, 28, 32, 32);
            btnNext.Bounds = new System.Drawing.Rectangle(82, 28, 32, 32);
            btnPlayerVolume.Bounds = new System.Drawing.Rectangle(118, 30, 27, 27);
            lbTotalTime.Bounds = new System.Drawing.Rectangle(160, 36, 200, 18);
            pnlPlayer.Dock = DockStyle.Bottom;
            pnlPlayer.Size = new System.Drawing.Size(636, 64);
            pnlPlayer.Controls.AddRange(new Control[] { tbProgressBar, btnPre, btnPlay, btnNext, btnPlayerVolume, lbTotalTime });
            pnltop.Dock = DockStyle.Fill;
            pnltop.Size = new System.Drawing.Size(636, 478);
            pnltop.Controls.AddRange(new Control[] { picPlayer, pnlPlayer });

            lbTrimPreferences.Bounds = new System.Drawing.Rectangle(10, 10, 200, 18);
            cmbTrimPreferences.Bounds = new System.Drawing.Rectangle(10, 30, 200, 26);
            lbTrimStart.Bounds = new System.Drawing.Rectangle(10, 70, 200, 18);
            UpDownTrimStart.Bounds = new System.Drawing.Rectangle(10, 90, 200, 26);
            UpDownTrimStart.Enabled = false;
            lbTrimStop.Bounds = new System.Drawing.Rectangle(10, 130, 200, 18);
            UpDownTrimStop.Bounds = new System.Drawing.Rectangle(10, 150, 200, 26);
            UpDownTrimStop.Enabled = false;
            btnTrimAddTrim.Bounds = new System.Drawing.Rectangle(10, 190, 32, 32);
            btnReset.Bounds = new System.Drawing.Rectangle(50, 190, 32, 32);
            chkTrimPlayback.Bounds = new System.Drawing.Rectangle(90, 190, 32, 32);
            pnlleft.Dock = DockStyle.Right;
            pnlleft.Size = new System.Drawing.Size(220, 478);
            pnlleft.Controls.AddRange(new Control[] { lbTrimPreferences, cmbTrimPreferences, lbTrimStart, UpDownTrimStart, lbTrimStop, UpDownTrimStop, btnTrimAddTrim, btnReset, chkTrimPlayback });

            btnOK.Bounds = new System.Drawing.Rectangle(600, 10, 110, 30);
            btnCancel.Bounds = new System.Drawing.Rectangle(720, 10, 110, 30);
            btnOK.Anchor = btnCancel.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            pnlBottom.Dock = DockStyle.Bottom;
            pnlBottom.Size = new System.Drawing.Size(856, 50);
            pnlBottom.Controls.AddRange(new Control[] { btnOK, btnCancel });

            btnOK.Click += btnOK_Click;
            btnCancel.Click += btnCancel_Click;
            btnReset.Click += ResetTrim;
            btnTrimAddTrim.Click += AddTrimRange;
            chkTrimPlayback.CheckedChanged += VideoPlayProgressCall;
            cmbTrimPreferences.ComboBox.SelectionChangeCommitted += cmbTrimPreferences_SelectionChangeCommitted;
            UpDownTrimStart.ValueChanged += tbProgressBar_ValueMinChanged;
            UpDownTrimStop.ValueChanged += tbProgressBar_NowValueChanged;
            tbProgressBar.PropertyChanged += ShowSelectedRange;

            ClientSize = new System.Drawing.Size(860, 560);
            Padding = new Padding(2, 32, 2, 0);
            Controls.Add(pnltop);
            Controls.Add(pnlleft);
            Controls.Add(pnlBottom);
            Name = "FormTrim";
            StartPosition = FormStartPosition.CenterParent;
            ResumeLayout(false);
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
