/*
 * Hosts a media player window that plays one task item through a PicturePlayer control and its
 * bottom bar of buttons, progress bar, time label and volume button. The constructor builds the
 * controls, then applies images and localized tooltips. On load the player is wired to those
 * controls and given the task, which is set through the PlayTask property after construction. The
 * player starts once the form is shown and is reset when the form closes. Resizing re-centres the
 * play controls and pins the right-hand buttons to the panel's right edge.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

using CommonUtility;
using VideoConverter.Controls;

namespace VideoConverter
{
    using VideoConverter.Properties;

    public partial class FormPlayer
    {
        public FormPlayer()
        {
            // The controls must exist before SetSkin and SetLang assign images and tooltips to
            // them.
            InitializeComponent();
            SetSkin();
            SetLang();
        }

        /// <summary>
        /// Called by the view model once its renderer has closed: the task is handed to the player
        /// again, so the play button can start it anew.
        /// </summary>
        public void PlayMedia()
        {
            // Only the reference is copied; the player is not started here, unlike OnShown, which
            // also calls Init(true).
            picPlayer.PlayTask = PlayTask;
        }

        #region Form Overrides

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Design-time hosting skips player wiring, so the designer does not run playback code.
            if (!this.InDesigner)
            {
                // The player receives the controls it drives: play, previous, next, progress bar,
                // time label and volume button.
                picPlayer.FrameWork(btnPlay, btnPre, btnNext, tbProgressBar, lblTotalTime, btnPlayerVolume);
                picPlayer.PlayTask = this.PlayTask;
            }
            // The handler is attached only after load, so resizes during construction do not
            // arrange controls; SetLang has already arranged them once.
            SizeChanged += FormPlayer_SizeChanged;
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            // Without a task there is nothing to play, so the player is left uninitialised.
            if (PlayTask != null)
            {
                picPlayer.Init(true);
            }
            // The constructor runs before any caller can assign PlayTask, so the title set in
            // SetLang is empty and is recomputed here from the input file name.
            this.Text = PlayTask != null ? Path.GetFileName(PlayTask.Task.in_file) : string.Empty;
        }

        #endregion

        #region Events

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            // The player is reset with no argument before the base close handling, so playback
            // ends before the form finishes closing.
            picPlayer.Init();
            base.OnFormClosed(e);
        }

        private void EventSwitchFullScreen(object sender, EventArgs e)
        {
            // The button's checked state alone decides the window state: checked maximizes,
            // unchecked restores to normal.
            this.WindowState = ((ImageCheckBox)sender).Checked ? FormWindowState.Maximized : FormWindowState.Normal;
        }
        private void btnScreenshot_Click(object sender, EventArgs e)
        {
            // Screenshots go to the same output folder that the open-folder button shows.
            picPlayer.CaptureVideo(ConverterConfig.OutputDir);
        }

        private void btnOpenFolder_Click(object sender, EventArgs e)
        {
            string dirPath = ConverterConfig.OutputDir;
            DirectoryInfo folder = new DirectoryInfo(dirPath);

            try
            {
                // Files are sorted newest first by LastWriteTime, and only that one is passed for
                // selection; an empty folder gives a null entry from FirstOrDefault.
                FileManager.OpenFolderAndSelectFiles(folder.FullName, new string[] { folder.GetFiles().OrderByDescending(info => info.LastWriteTime).Select(info => info.FullName).FirstOrDefault() });
            }
            catch (Exception)
            {
            }

        }

        void FormPlayer_SizeChanged(object sender, EventArgs e)
        {
            ArrangeControls();
        }

        void ArrangeControls()
        {
            // Suspending layout stops each Left or Width assignment below from triggering a
            // separate layout pass.
            SuspendLayout();
            lblTotalTime.Left = 10;
            tbProgressBar.Left = lblTotalTime.Left;
            tbProgressBar.Width = pnlBottom.Width - 10;
            // Centres the play controls in the bottom panel: at the designer widths (860 - 276) /
            // 2 gives 292. An odd difference gives a .5 value, which Math.Round rounds to the even
            // neighbour.
            pnlplayControl.Left = (int)Math.Round(((double)pnlBottom.Width - (double)pnlplayControl.Width) / 2);
            // Right-hand buttons are laid out from the right edge inward, each butting against the
            // next: with an 860 panel and 32-pixel buttons, open folder sits at 802, screenshot at
            // 770 and full screen at 738.
            btnOpenFolder.Left = pnlBottom.Width - btnOpenFolder.Width - 26;
            btnScreenshot.Left = btnOpenFolder.Left - btnScreenshot.Width;
            btnFullScreen.Left = btnScreenshot.Left - btnFullScreen.Width;
            ResumeLayout();
        }

        #endregion

        #region Skin

        private void SetSkin()
        {
            Image background = null;
            // The audio background is used only when a task is assigned and is audio; otherwise
            // null clears any image from the player.
            if (PlayTask != null && PlayTask.IsAudio)
            {
                background = Resources.AudioBackground;
            }
            picPlayer.Image = background;
            BackColor = Color.FromArgb(61, 57, 58);
            tbProgressBar.ThumbImage = Resources.ProgressThumb;

            // The checked images show pause while playing, so the play button acts as a play/pause
            // toggle.
            btnPlay.NormalImage = Resources.PlayNormal;
            btnPlay.HoverImage = Resources.PlayHover;
            btnPlay.DownImage = Resources.PlayDown;
            btnPlay.NormalImageChecked = Resources.PauseNormal;
            btnPlay.HoverImageChecked = Resources.PauseHover;
            btnPlay.DownImageChecked = Resources.PauseDown;

            btnPre.ImageNormal = Resources.PrevNormal;
            btnPre.ImageHover = Resources.PrevHover;
            btnPre.ImageDown = Resources.PrevDown;

            btnNext.ImageNormal = Resources.NextNormal;
            btnNext.ImageHover = Resources.NextHover;
            btnNext.ImageDown = Resources.NextDown;

            btnPlayerVolume.NormalImage = Resources.VolumeNormal;
            btnPlayerVolume.HoverImage = Resources.VolumeHover;
            btnPlayerVolume.DownImage = Resources.VolumeDown;
            // The muted image set is separate from the checked set, so the volume button has its
            // own mute state.
            btnPlayerVolume.NormalImageMuted = Resources.MuteNormal;
            btnPlayerVolume.HoverImageMuted = Resources.MuteHover;
            btnPlayerVolume.DownImageMuted = Resources.MuteDown;

            btnScreenshot.ImageNormal = Resources.ScreenshotNormal;
            btnScreenshot.ImageHover = Resources.ScreenshotHover;
            btnScreenshot.ImageDown = Resources.ScreenshotDown;

            btnOpenFolder.ImageNormal = Resources.OpenFolderNormal;
            btnOpenFolder.ImageHover = Resources.OpenFolderHover;
            btnOpenFolder.ImageDown = Resources.OpenFolderDown;

            btnFullScreen.NormalImage = Resources.FullScreenNormal;
            btnFullScreen.HoverImage = Resources.FullScreenHover;
            btnFullScreen.DownImage = Resources.FullScreenDown;
            // The checked images show exit full screen, matching EventSwitchFullScreen, where
            // checked means maximized.
            btnFullScreen.NormalImageChecked = Resources.ExitFullScreenNormal;
            btnFullScreen.HoverImageChecked = Resources.ExitFullScreenHover;
            btnFullScreen.DownImageChecked = Resources.ExitFullScreenDown;
        }

        #endregion

        #region Language


        void SetLang()
        {

            // Each lookup passes a language key with a resource string beside it.
            ToolTip1.SetToolTip(btnScreenshot, LangHelper.GetLang("btnScreenshot", Resources.AaTools));
            btnPlay.TooltipText = LangHelper.GetLang("btnStart", Resources.btnStart);
            ToolTip1.SetToolTip(btnOpenFolder, LangHelper.GetLang("OpenFolderToolStripMenuItem", Resources.OpenFolderToolStripMenuItem));
            ToolTip1.SetToolTip(btnPre, LangHelper.GetLang("PrevtoolStripMenuItem", Resources.PrevtoolStripMenuItem));
            ToolTip1.SetToolTip(btnNext, LangHelper.GetLang("NexttoolStripMenuItem", Resources.NexttoolStripMenuItem));
            ((ImageCheckBox)btnPlayerVolume).TooltipText = LangHelper.GetLang("ContextMenuVolume", Resources.ContextMenuVolume);
            btnFullScreen.TooltipText = LangHelper.GetLang("btnToEnlarge", Resources.btnToEnlarge);
            btnFullScreen.TooltipTextChecked = LangHelper.GetLang("btnToSmallen", Resources.btnToSmallen);
            // The play button's tooltip switches with its checked state, the same as its images.
            btnPlay.TooltipTextChecked = LangHelper.GetLang("btnStop", Resources.btnStop);

            Text = PlayTask is not null ? Path.GetFileName(PlayTask.Task.in_file) : string.Empty;

            // Arranging here gives the first layout, since the SizeChanged handler is only
            // attached in OnLoad.
            ArrangeControls();

        }

        #endregion

        #region Properties

        /// <summary>
        /// The designer-generated members assign these properties, and each property stores its
        /// control in the matching underscore field.
        /// </summary>
        [DebuggerNonUserCode()]
        internal virtual System.Windows.Forms.Panel pnlBottom
        {
            get
            {
                return _pnlBottom;
            }
            set
            {
                _pnlBottom = value;
            }
        }

        [DebuggerNonUserCode()]
        internal virtual System.Windows.Forms.Panel pnlplayControl
        {
            get
            {
                return _pnlplayControl;
            }
            set
            {
                _pnlplayControl = value;
            }
        }

        [DebuggerNonUserCode()]
        internal virtual Controls.ImageCheckBox btnPlay
        {
            get
            {
                return _btnPlay;
            }
            set
            {
                _btnPlay = value;
            }
        }

        [DebuggerNonUserCode()]
        internal virtual ImageButtonEx btnPre
        {
            get
            {
                return _btnPre;
            }
            set
            {
                _btnPre = value;
            }
        }

        [DebuggerNonUserCode()]
        internal virtual ImageButtonEx btnNext
        {
            get
            {
                return _btnNext;
            }
            set
            {
                _btnNext = value;
            }
        }

        [DebuggerNonUserCode()]
        internal virtual Controls.ImageVolumeButton btnPlayerVolume
        {
            get
            {
                return _btnPlayerVolume;
            }
            set
            {
                _btnPlayerVolume = value;
            }
        }

        [DebuggerNonUserCode()]
        internal virtual VideoConverter.Controls.Custom.CustTrackBar tbProgressBar
        {
            get
            {
                return _tbProgressBar;
            }
            set
            {
                _tbProgressBar = value;
            }
        }

        [DebuggerNonUserCode()]
        internal virtual ToolTip ToolTip1
        {
            get
            {
                return _ToolTip1;
            }
            set
            {
                _ToolTip1 = value;
            }
        }

        [DebuggerNonUserCode()]
        internal virtual System.Windows.Forms.Label lblTotalTime
        {
            get
            {
                return _lblTotalTime;
            }
            set
            {
                _lblTotalTime = value;
            }
        }

        [DebuggerNonUserCode()]
        internal virtual ImageButtonEx btnScreenshot
        {
            get
            {
                return _btnScreenshot;
            }
            set
            {
                // The click handler is detached from the old control before the new one is stored,
                // so replacing the button leaves no handler on the discarded instance.
                if (_btnScreenshot != null)
                {
                    _btnScreenshot.Click -= btnScreenshot_Click;
                }

                _btnScreenshot = value;
                // Assigning the button in InitializeComponent is what wires the screenshot click.
                if (_btnScreenshot != null)
                {
                    _btnScreenshot.Click += btnScreenshot_Click;
                }
            }
        }

        [DebuggerNonUserCode()]
        internal virtual PicturePlayer picPlayer
        {
            get
            {
                return _picPlayer;
            }
            set
            {
                _picPlayer = value;
            }
        }

        [DebuggerNonUserCode()]
        internal virtual VideoConverter.Controls.ImageCheckBox btnFullScreen
        {
            get
            {
                return _btnFullScreen;
            }
            set
            {
                // Same swap as the screenshot button, but on CheckedChanged, so full screen
                // follows the toggle state rather than raw clicks.
                if (_btnFullScreen != null)
                {
                    _btnFullScreen.CheckedChanged -= EventSwitchFullScreen;
                }

                _btnFullScreen = value;
                if (_btnFullScreen != null)
                {
                    _btnFullScreen.CheckedChanged += EventSwitchFullScreen;
                }
            }
        }

        [DebuggerNonUserCode()]
        internal virtual System.Windows.Forms.ContextMenuStrip ContextMenuStrip1
        {
            get
            {
                return _ContextMenuStrip1;
            }
            set
            {
                _ContextMenuStrip1 = value;
            }
        }

        [DebuggerNonUserCode()]
        internal virtual ToolStripMenuItem OpenFolderToolStripMenuItem
        {
            get
            {
                return _OpenFolderToolStripMenuItem;
            }
            set
            {
                _OpenFolderToolStripMenuItem = value;
            }
        }

        [DebuggerNonUserCode()]
        internal virtual ImageButtonEx btnOpenFolder
        {
            get
            {
                return _btnOpenFolder;
            }
            set
            {
                // Same detach-then-attach swap, wiring the open-folder click.
                if (_btnOpenFolder != null)
                {
                    _btnOpenFolder.Click -= btnOpenFolder_Click;
                }

                _btnOpenFolder = value;
                if (_btnOpenFolder != null)
                {
                    _btnOpenFolder.Click += btnOpenFolder_Click;
                }
            }
        }

        private TaskItem _PlayTask;
        /// <summary>
        /// Setting this only stores the task; the player gets it later through OnLoad or PlayMedia,
        /// which copy it into picPlayer.PlayTask.
        /// </summary>
        public TaskItem PlayTask
        {
            get
            {
                return _PlayTask;
            }
            set
            {
                _PlayTask = value;
            }
        }
        #endregion
    }
}
