namespace VideoConverter
{
    using VideoConverter.Properties;

    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class FormPlayer : FormSkinFramePop
    {

        // Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is not null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPlayer));
            Framework.Controls.Component.gTrackBar.ColorLinearGradient colorLinearGradient1 = new Framework.Controls.Component.gTrackBar.ColorLinearGradient();
            Framework.Controls.Component.gTrackBar.ColorLinearGradient colorLinearGradient2 = new Framework.Controls.Component.gTrackBar.ColorLinearGradient();
            pnlBottom = new System.Windows.Forms.Panel();
            pnlplayControl = new System.Windows.Forms.Panel();
            lblTotalTime = new System.Windows.Forms.Label();
            btnPlay = new VideoConverter.Controls.ImageCheckBox();
            btnPre = new ImageButtonEx();
            btnNext = new ImageButtonEx();
            btnPlayerVolume = new VideoConverter.Controls.ImageVolumeButton();
            tbProgressBar = new VideoConverter.Controls.Custom.CustTrackBar();
            ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            btnScreenshot = new ImageButtonEx();
            picPlayer = new PicturePlayer();
            btnFullScreen = new VideoConverter.Controls.ImageCheckBox();
            ContextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            OpenFolderToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            btnOpenFolder = new ImageButtonEx();
            pnlBottom.SuspendLayout();
            pnlplayControl.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)picPlayer).BeginInit();
            ContextMenuStrip1.SuspendLayout();
            SuspendLayout();
            // 
            // pnlBottom
            // 
            pnlBottom.Controls.Add(btnOpenFolder);
            pnlBottom.Controls.Add(btnFullScreen);
            pnlBottom.Controls.Add(btnScreenshot);
            pnlBottom.Controls.Add(lblTotalTime);
            pnlBottom.Controls.Add(pnlplayControl);
            pnlBottom.Controls.Add(tbProgressBar);
            pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            pnlBottom.Location = new System.Drawing.Point(2, 486);
            pnlBottom.Name = "pnlBottom";
            pnlBottom.Size = new System.Drawing.Size(860, 59);
            pnlBottom.TabIndex = 0;
            // 
            // pnlplayControl
            // 
            pnlplayControl.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            pnlplayControl.Controls.Add(btnNext);
            pnlplayControl.Controls.Add(btnPlayerVolume);
            pnlplayControl.Controls.Add(btnPlay);
            pnlplayControl.Controls.Add(btnPre);
            pnlplayControl.Location = new System.Drawing.Point(263, 18);
            pnlplayControl.Name = "pnlplayControl";
            pnlplayControl.Size = new System.Drawing.Size(276, 40);
            pnlplayControl.TabIndex = 1;
            // 
            // lblTotalTime
            // 
            lblTotalTime.AutoSize = true;
            lblTotalTime.BackColor = System.Drawing.Color.Transparent;
            lblTotalTime.ForeColor = System.Drawing.Color.White;
            lblTotalTime.Location = new System.Drawing.Point(16, 27);
            lblTotalTime.Name = "lblTotalTime";
            lblTotalTime.Size = new System.Drawing.Size(96, 15);
            lblTotalTime.TabIndex = 10;
            lblTotalTime.Text = "00:00:00/00:00:00";
            lblTotalTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // btnPlay
            // 
            btnPlay.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            btnPlay.AutoEllipsis = false;
            btnPlay.BackColor = System.Drawing.Color.Empty;
            btnPlay.BorderColor = System.Drawing.Color.Empty;
            btnPlay.Cursor = System.Windows.Forms.Cursors.Hand;
            btnPlay.DisableBackgroundImage = null;
            btnPlay.DisableBackgroundImageChecked = null;
            btnPlay.DisableImage = null;
            btnPlay.DisableImageChecked = null;
            btnPlay.DownBackgroundImage = null;
            btnPlay.DownBackgroundImageChecked = null;
            btnPlay.DownImage = null;
            btnPlay.DownImageChecked = null;
            btnPlay.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 0, 0, 0);
            btnPlay.FlatAppearance.BorderSize = 0;
            btnPlay.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent;
            btnPlay.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            btnPlay.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            btnPlay.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            btnPlay.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F);
            btnPlay.HoverBackgroundImage = null;
            btnPlay.HoverBackgroundImageChecked = null;
            btnPlay.HoverImage = null;
            btnPlay.HoverImageChecked = null;
            btnPlay.Location = new System.Drawing.Point(126, 5);
            btnPlay.Margin = new System.Windows.Forms.Padding(0);
            btnPlay.Name = "btnPlay";
            btnPlay.NormalBackgroundImage = null;
            btnPlay.NormalBackgroundImageChecked = null;
            btnPlay.NormalImage = null;
            btnPlay.NormalImageChecked = null;
            btnPlay.Size = new System.Drawing.Size(37, 33);
            btnPlay.TabIndex = 4;
            btnPlay.TextChecked = null;
            btnPlay.TooltipText = "Play";
            btnPlay.TooltipTextChecked = null;
            btnPlay.UseVisualStyleBackColor = false;
            // 
            // btnPre
            // 
            btnPre.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            btnPre.Cursor = System.Windows.Forms.Cursors.Hand;
            btnPre.ImageNormal = null;
            btnPre.ImageDown = null;
            btnPre.ImageHover = null;
            btnPre.ImageSize = new System.Drawing.Size(16, 16);
            btnPre.Location = new System.Drawing.Point(86, 5);
            btnPre.Name = "btnPre";
            btnPre.Size = new System.Drawing.Size(37, 33);
            btnPre.TabIndex = 6;
            ToolTip1.SetToolTip(btnPre, Resources.PrevtoolStripMenuItem);
            // 
            // btnNext
            // 
            btnNext.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            btnNext.Cursor = System.Windows.Forms.Cursors.Hand;
            btnNext.ImageNormal = null;
            btnNext.ImageDown = null;
            btnNext.ImageHover = null;
            btnNext.ImageSize = new System.Drawing.Size(16, 16);
            btnNext.Location = new System.Drawing.Point(166, 5);
            btnNext.Name = "btnNext";
            btnNext.Size = new System.Drawing.Size(37, 32);
            btnNext.TabIndex = 7;
            ToolTip1.SetToolTip(btnNext, Resources.NexttoolStripMenuItem);
            // 
            // btnPlayerVolume
            // 
            btnPlayerVolume.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            btnPlayerVolume.BackColor = System.Drawing.Color.Empty;
            btnPlayerVolume.BorderColor = System.Drawing.Color.Empty;
            btnPlayerVolume.DisableBackgroundImage = null;
            btnPlayerVolume.DisableBackgroundImageChecked = null;
            btnPlayerVolume.DisableBackgroundImageMuted = null;
            btnPlayerVolume.DisableDropDownButtonImage = null;
            btnPlayerVolume.DisableDropDownButtonImageChecked = null;
            btnPlayerVolume.DisableImage = null;
            btnPlayerVolume.DisableImageChecked = null;
            btnPlayerVolume.DisableImageMuted = null;
            btnPlayerVolume.DownBackgroundImage = null;
            btnPlayerVolume.DownBackgroundImageChecked = null;
            btnPlayerVolume.DownBackgroundImageMuted = null;
            btnPlayerVolume.DownDropDownButtonImage = null;
            btnPlayerVolume.DownImage = null;
            btnPlayerVolume.DownImageChecked = null;
            btnPlayerVolume.DownImageMuted = null;
            btnPlayerVolume.DropDownButtonWidth = 0F;
            btnPlayerVolume.DropDownMenu = null;
            btnPlayerVolume.DropDownPosition = new System.Drawing.Point(0, 0);
            btnPlayerVolume.DropDownSource = null;
            btnPlayerVolume.DropDownTriangleHeight = 0F;
            btnPlayerVolume.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 0, 0, 0);
            btnPlayerVolume.FlatAppearance.BorderSize = 0;
            btnPlayerVolume.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent;
            btnPlayerVolume.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            btnPlayerVolume.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            btnPlayerVolume.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            btnPlayerVolume.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F);
            btnPlayerVolume.HoverBackgroundImage = null;
            btnPlayerVolume.HoverBackgroundImageChecked = null;
            btnPlayerVolume.HoverBackgroundImageMuted = null;
            btnPlayerVolume.HoverDropDownButtonImage = null;
            btnPlayerVolume.HoverImage = null;
            btnPlayerVolume.HoverImageChecked = null;
            btnPlayerVolume.HoverImageMuted = null;
            btnPlayerVolume.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            btnPlayerVolume.ImageTextSpacing = 4;
            btnPlayerVolume.Location = new System.Drawing.Point(240, 7);
            btnPlayerVolume.Margin = new System.Windows.Forms.Padding(0, 2, 0, 2);
            btnPlayerVolume.Name = "btnPlayerVolume";
            btnPlayerVolume.NormalBackgroundImage = null;
            btnPlayerVolume.NormalBackgroundImageChecked = null;
            btnPlayerVolume.NormalBackgroundImageMuted = null;
            btnPlayerVolume.NormalDropDownButtonImage = null;
            btnPlayerVolume.NormalDropDownButtonImageChecked = null;
            btnPlayerVolume.NormalImage = null;
            btnPlayerVolume.NormalImageChecked = null;
            btnPlayerVolume.NormalImageMuted = null;
            btnPlayerVolume.PaddingExtra = new System.Windows.Forms.Padding(2);
            btnPlayerVolume.SeparatorLineColor = System.Drawing.SystemColors.ControlDarkDark;
            btnPlayerVolume.Size = new System.Drawing.Size(27, 27);
            btnPlayerVolume.TabIndex = 8;
            btnPlayerVolume.TextChecked = null;
            ((VideoConverter.Controls.ImageCheckBox)btnPlayerVolume).TooltipText = "Volume";
            btnPlayerVolume.TooltipTextChecked = null;
            btnPlayerVolume.UseVisualStyleBackColor = false;
            btnPlayerVolume.Volume = 0;
            // 
            // tbProgressBar
            // 
            tbProgressBar.BackColor = System.Drawing.Color.Transparent;
            tbProgressBar.ClipRangeHigh = 0L;
            tbProgressBar.ClipRangeImageHigh = new System.Drawing.Bitmap(8, 16); // art missing: blank placeholder
            tbProgressBar.ClipRangeImageLow = new System.Drawing.Bitmap(8, 16); // art missing: blank placeholder
            tbProgressBar.ClipRangeLow = 0L;
            tbProgressBar.EnableClipRanges = false;
            tbProgressBar.FloatValue = false;
            tbProgressBar.FloatValueFont = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Bold);
            tbProgressBar.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F);
            tbProgressBar.ForeColor = System.Drawing.Color.Transparent;
            tbProgressBar.IsKeepSections = true;
            tbProgressBar.JumpToMouse = true;
            tbProgressBar.Label = null;
            tbProgressBar.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold);
            tbProgressBar.Location = new System.Drawing.Point(0, -1);
            tbProgressBar.Margin = new System.Windows.Forms.Padding(1);
            tbProgressBar.Name = "tbProgressBar";
            tbProgressBar.ShowFocus = false;
            tbProgressBar.Size = new System.Drawing.Size(854, 23);
            colorLinearGradient1.ColorA = System.Drawing.Color.FromArgb(42, 40, 40);
            colorLinearGradient1.ColorB = System.Drawing.Color.FromArgb(42, 40, 40);
            tbProgressBar.SliderColorHigh = colorLinearGradient1;
            colorLinearGradient2.ColorA = System.Drawing.Color.FromArgb(249, 116, 95);
            colorLinearGradient2.ColorB = System.Drawing.Color.FromArgb(249, 116, 95);
            tbProgressBar.SliderColorLow = colorLinearGradient2;
            tbProgressBar.SliderIndentAdjust = -5;
            tbProgressBar.SliderSize = new System.Drawing.Size(20, 20);
            tbProgressBar.SliderWidthHigh = 3F;
            tbProgressBar.SliderWidthLow = 3F;
            tbProgressBar.TabIndex = 9;
            tbProgressBar.TabStop = false;
            tbProgressBar.ThumbImage = null;
            tbProgressBar.TickColor = System.Drawing.Color.Black;
            tbProgressBar.TickThickness = 1F;
            tbProgressBar.TrackImageHigh = null;
            tbProgressBar.TrackImageLow = null;
            tbProgressBar.TrackScaleRectangle = new System.Drawing.Rectangle(0, 0, 0, 0);
            tbProgressBar.UpDownShow = false;
            tbProgressBar.Value = 50;
            tbProgressBar.ValueAdjusted = 50F;
            tbProgressBar.ValueBoxFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            tbProgressBar.ValueDivisor = Framework.Controls.Component.gTrackBar.gTrackBar.eValueDivisor.e1;
            tbProgressBar.ValueStrFormat = null;
            // 
            // btnScreenshot
            // 
            btnScreenshot.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            btnScreenshot.Cursor = System.Windows.Forms.Cursors.Hand;
            btnScreenshot.ImageNormal = null;
            btnScreenshot.ImageDown = null;
            btnScreenshot.ImageHover = null;
            btnScreenshot.ImageSize = new System.Drawing.Size(22, 22);
            btnScreenshot.Location = new System.Drawing.Point(775, 18);
            btnScreenshot.Name = "btnScreenshot";
            btnScreenshot.Size = new System.Drawing.Size(32, 32);
            btnScreenshot.TabIndex = 11;
            ToolTip1.SetToolTip(btnScreenshot, Resources.NexttoolStripMenuItem);
            // 
            // picPlayer
            // 
            picPlayer.BackColor = System.Drawing.Color.Black;
            picPlayer.Dock = System.Windows.Forms.DockStyle.Fill;
            picPlayer.Location = new System.Drawing.Point(2, 32);
            picPlayer.Name = "picPlayer";
            picPlayer.Size = new System.Drawing.Size(860, 454);
            picPlayer.TabIndex = 7;
            picPlayer.TabStop = false;
            // 
            // btnFullScreen
            // 
            btnFullScreen.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            btnFullScreen.BackColor = System.Drawing.Color.Empty;
            btnFullScreen.BorderColor = System.Drawing.Color.Empty;
            btnFullScreen.DisableBackgroundImage = null;
            btnFullScreen.DisableBackgroundImageChecked = null;
            btnFullScreen.DisableImage = null;
            btnFullScreen.DisableImageChecked = null;
            btnFullScreen.DownBackgroundImage = null;
            btnFullScreen.DownBackgroundImageChecked = null;
            btnFullScreen.DownImage = null;
            btnFullScreen.DownImageChecked = null;
            btnFullScreen.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 0, 0, 0);
            btnFullScreen.FlatAppearance.BorderSize = 0;
            btnFullScreen.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent;
            btnFullScreen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            btnFullScreen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            btnFullScreen.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            btnFullScreen.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F);
            btnFullScreen.HoverBackgroundImage = null;
            btnFullScreen.HoverBackgroundImageChecked = null;
            btnFullScreen.HoverImage = null;
            btnFullScreen.HoverImageChecked = null;
            btnFullScreen.Location = new System.Drawing.Point(737, 18);
            btnFullScreen.Margin = new System.Windows.Forms.Padding(0);
            btnFullScreen.Name = "btnFullScreen";
            btnFullScreen.NormalBackgroundImage = null;
            btnFullScreen.NormalBackgroundImageChecked = null;
            btnFullScreen.NormalImage = null;
            btnFullScreen.NormalImageChecked = null;
            btnFullScreen.Size = new System.Drawing.Size(32, 32);
            btnFullScreen.TabIndex = 12;
            btnFullScreen.TextChecked = null;
            btnFullScreen.TooltipText = "Full Screen";
            btnFullScreen.TooltipTextChecked = null;
            btnFullScreen.UseVisualStyleBackColor = false;
            // 
            // ContextMenuStrip1
            // 
            ContextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { OpenFolderToolStripMenuItem });
            ContextMenuStrip1.Name = "ContextMenuStrip1";
            ContextMenuStrip1.Size = new System.Drawing.Size(140, 26);
            // 
            // OpenFolderToolStripMenuItem
            // 
            OpenFolderToolStripMenuItem.Name = "OpenFolderToolStripMenuItem";
            OpenFolderToolStripMenuItem.Size = new System.Drawing.Size(139, 22);
            OpenFolderToolStripMenuItem.Text = "Open Folder";
            // 
            // btnOpenFolder
            // 
            btnOpenFolder.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            btnOpenFolder.Cursor = System.Windows.Forms.Cursors.Hand;
            btnOpenFolder.ImageNormal = null;
            btnOpenFolder.ImageDown = null;
            btnOpenFolder.ImageHover = null;
            btnOpenFolder.ImageSize = new System.Drawing.Size(22, 22);
            btnOpenFolder.Location = new System.Drawing.Point(813, 18);
            btnOpenFolder.Name = "btnOpenFolder";
            btnOpenFolder.Size = new System.Drawing.Size(32, 32);
            btnOpenFolder.TabIndex = 13;
            ToolTip1.SetToolTip(btnOpenFolder, Resources.NexttoolStripMenuItem);
            // 
            // FormPlayer
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            BackColor = System.Drawing.Color.White;
            ClientSize = new System.Drawing.Size(864, 545);
            Controls.Add(picPlayer);
            Controls.Add(pnlBottom);
            ForeColor = System.Drawing.Color.White;
            Name = "FormPlayer";
            Padding = new System.Windows.Forms.Padding(2, 32, 2, 0);
            ShowHeader = true;
            ShowTitle = true;
            StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            Text = "";
            
            pnlBottom.ResumeLayout(false);
            pnlBottom.PerformLayout();
            pnlplayControl.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)picPlayer).EndInit();
            ContextMenuStrip1.ResumeLayout(false);
            ResumeLayout(false);
        }
        private System.Windows.Forms.Panel _pnlBottom;
        private System.Windows.Forms.Panel _pnlplayControl;
        private Controls.ImageCheckBox _btnPlay;
        private ImageButtonEx _btnPre;
        private ImageButtonEx _btnNext;
        private Controls.ImageVolumeButton _btnPlayerVolume;
        private Controls.Custom.CustTrackBar _tbProgressBar;
        private System.Windows.Forms.ToolTip _ToolTip1;
        private System.Windows.Forms.Label _lblTotalTime;
        private ImageButtonEx _btnScreenshot;
        private PicturePlayer _picPlayer;
        private Controls.ImageCheckBox _btnFullScreen;
        private System.Windows.Forms.ContextMenuStrip _ContextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem _OpenFolderToolStripMenuItem;
        private ImageButtonEx _btnOpenFolder;
    }
}
