using System.Collections.Generic;
using System.Drawing;
using System.Reactive.Linq;
using System.Reactive.Subjects;
using System.Windows.Forms;
using VideoConverter.Controls;
using Microsoft.VisualBasic.CompilerServices;
namespace VideoConverter
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class ConverterPage : MainPage
    {
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            BtnAddFile = new Controls.ImageButton();
            miConvertAddMedia = new ContextMenuStrip(components);
            miAddVideo = new ToolStripMenuItemEx();
            miAddAudio = new ToolStripMenuItemEx();
            miAddImages = new ToolStripMenuItemEx();
            miAddDVD = new ToolStripMenuItemEx();
            miOpenDVD = new ToolStripMenuItemEx();
            Sep1 = new ToolStripSeparator();
            miAddFolder = new ToolStripMenuItemEx();
            pnlTop = new Panel();
            BtnEdit = new Controls.ImageButton();
            pnlBottom = new PanelEx();
            UcSwitchMerge = new ucSwitch();
            lbMerge = new Label();
            pnlProfile = new CustTableLayoutPanel();
            pnlSaveto = new CustTableLayoutPanel();
            btnBrowse = new ImageButtonEx();
            txtSaveto = new TextBoxEx();
            lbProfile = new Label();
            btnOpenOutPath = new Controls.ImageButton();
            lbSaveto = new Label();
            btnSettings = new Controls.ImageButton();
            btnProfile = new Controls.ImageDropDownButton();
            btnConvert = new Controls.ImageButton();
            ConvertPage = new ConvertPage();
            miConvertEdit = new ContextMenuStrip(components);
            miPlay = new ToolStripMenuItemEx();
            miSep1 = new ToolStripSeparator();
            miEdit = new ToolStripMenuItemEx();
            miTrim = new ToolStripMenuItemEx();
            miSep2 = new ToolStripSeparator();
            miRemove = new ToolStripMenuItemEx();
            miClear = new ToolStripMenuItemEx();
            miSep3 = new ToolStripSeparator();
            miMediaInformation = new ToolStripMenuItemEx();
            miOpenFileLocation = new ToolStripMenuItemEx();
            btnAddFileMiddle = new Controls.ImageButton();
            lbAddFileMiddle = new Label();
            pnlContent = new Panel();
            dlgOpenFile = new OpenFileDialog();
            miConvertAddMedia.SuspendLayout();
            pnlTop.SuspendLayout();
            pnlBottom.SuspendLayout();
            pnlProfile.SuspendLayout();
            pnlSaveto.SuspendLayout();
            miConvertEdit.SuspendLayout();
            pnlContent.SuspendLayout();
            SuspendLayout();
            // 
            // BtnAddFile
            // 
            BtnAddFile.AutoEllipsis = false;
            BtnAddFile.AutoSize = true;
            BtnAddFile.BackColor = Color.FromArgb(70, 66, 67);
            BtnAddFile.BorderColor = Color.FromArgb(70, 66, 67);
            BtnAddFile.BorderThickness = 1;
            BtnAddFile.DisableBackColor = Color.FromArgb(128, 243, 247, 250);
            BtnAddFile.DisableBackgroundImage = null;
            BtnAddFile.DisableBorderColor = Color.FromArgb(128, 214, 221, 229);
            BtnAddFile.DisableForeColor = Color.FromArgb(128, 85, 102, 118);
            BtnAddFile.DisableImage = null;
            BtnAddFile.DownBackColor = Color.FromArgb(214, 231, 247);
            BtnAddFile.DownBackgroundImage = null;
            BtnAddFile.DownForeColor = Color.White;
            BtnAddFile.DownImage = null;
            BtnAddFile.DropDownMenu = miConvertAddMedia;
            BtnAddFile.FlatAppearance.BorderColor = Color.FromArgb(0, 0, 0, 0);
            BtnAddFile.FlatAppearance.BorderSize = 0;
            BtnAddFile.FlatAppearance.CheckedBackColor = Color.Transparent;
            BtnAddFile.FlatAppearance.MouseDownBackColor = Color.Transparent;
            BtnAddFile.FlatAppearance.MouseOverBackColor = Color.Transparent;
            BtnAddFile.FlatStyle = FlatStyle.Flat;
            BtnAddFile.Font = new Font("微软雅黑", 9f);
            BtnAddFile.ForeColor = Color.White;
            BtnAddFile.HoverBackColor = Color.FromArgb(47, 43, 44);
            BtnAddFile.HoverBackgroundImage = null;
            BtnAddFile.HoverBorderColor = Color.FromArgb(47, 43, 44);
            BtnAddFile.HoverForeColor = Color.White;
            BtnAddFile.HoverImage = null;
            BtnAddFile.ImageTextSpacing = 4;
            BtnAddFile.Location = new Point(15, 4);
            BtnAddFile.Margin = new Padding(0);
            BtnAddFile.MinimumSize = new Size(146, 35);
            BtnAddFile.Name = "BtnAddFile";
            BtnAddFile.NormalBackColor = Color.FromArgb(70, 66, 67);
            BtnAddFile.NormalBackgroundImage = null;
            BtnAddFile.NormalBorderColor = Color.FromArgb(70, 66, 67);
            BtnAddFile.NormalForeColor = Color.White;
            BtnAddFile.NormalImage = null;
            BtnAddFile.Padding = new Padding(32, 0, 32, 0);
            BtnAddFile.PaddingExtra = new Padding(2);
            BtnAddFile.Size = new Size(150, 39);
            BtnAddFile.TabIndex = 0;
            BtnAddFile.Text = "添加媒体";
            BtnAddFile.TooltipText = null;
            BtnAddFile.UseVisualStyleBackColor = false;
            // 
            // miConvertAddMedia
            // 
            miConvertAddMedia.Items.AddRange(new ToolStripItem[] { miAddVideo, miAddAudio, miAddImages, miAddDVD, Sep1, miAddFolder });
            miConvertAddMedia.Name = "miConvertAddMedia";
            miConvertAddMedia.Size = new Size(138, 170);
            // 
            // miAddVideo
            // 
            miAddVideo.Font = new Font("微软雅黑", 9f);
            miAddVideo.ForeColor = Color.FromArgb(177, 177, 177);
            miAddVideo.HoverForeColor = Color.FromArgb(123, 77, 188);
            miAddVideo.HoverImage = null;
            miAddVideo.Name = "miAddVideo";
            miAddVideo.NormalForeColor = Color.FromArgb(177, 177, 177);
            miAddVideo.NormalImage = null;
            miAddVideo.Padding = new Padding(0, 6, 0, 6);
            miAddVideo.Size = new Size(137, 32);
            miAddVideo.Text = "添加视频...";
            // 
            // miAddAudio
            // 
            miAddAudio.Font = new Font("微软雅黑", 9f);
            miAddAudio.ForeColor = Color.FromArgb(177, 177, 177);
            miAddAudio.HoverForeColor = Color.FromArgb(123, 77, 188);
            miAddAudio.HoverImage = null;
            miAddAudio.Name = "miAddAudio";
            miAddAudio.NormalForeColor = Color.FromArgb(177, 177, 177);
            miAddAudio.NormalImage = null;
            miAddAudio.Padding = new Padding(0, 6, 0, 6);
            miAddAudio.Size = new Size(137, 32);
            miAddAudio.Text = "添加音频...";
            // 
            // miAddImages
            // 
            miAddImages.Font = new Font("微软雅黑", 9f);
            miAddImages.ForeColor = Color.FromArgb(177, 177, 177);
            miAddImages.HoverForeColor = Color.FromArgb(123, 77, 188);
            miAddImages.HoverImage = null;
            miAddImages.Name = "miAddImages";
            miAddImages.NormalForeColor = Color.FromArgb(177, 177, 177);
            miAddImages.NormalImage = null;
            miAddImages.Padding = new Padding(0, 6, 0, 6);
            miAddImages.Size = new Size(137, 32);
            miAddImages.Text = "添加相片...";
            // 
            // miAddDVD
            // 
            miAddDVD.DropDownItems.AddRange(new ToolStripItem[] { miOpenDVD });
            miAddDVD.Font = new Font("微软雅黑", 9f);
            miAddDVD.ForeColor = Color.FromArgb(177, 177, 177);
            miAddDVD.HoverForeColor = Color.FromArgb(123, 77, 188);
            miAddDVD.HoverImage = null;
            miAddDVD.Name = "miAddDVD";
            miAddDVD.NormalForeColor = Color.FromArgb(177, 177, 177);
            miAddDVD.NormalImage = null;
            miAddDVD.Padding = new Padding(0, 6, 0, 6);
            miAddDVD.Size = new Size(137, 32);
            miAddDVD.Text = "添加DVD...";
            // 
            // miOpenDVD
            // 
            miOpenDVD.Font = new Font("微软雅黑", 9f);
            miOpenDVD.ForeColor = Color.FromArgb(177, 177, 177);
            miOpenDVD.HoverForeColor = Color.FromArgb(123, 77, 188);
            miOpenDVD.HoverImage = null;
            miOpenDVD.Name = "miOpenDVD";
            miOpenDVD.NormalForeColor = Color.FromArgb(177, 177, 177);
            miOpenDVD.NormalImage = null;
            miOpenDVD.Padding = new Padding(0, 6, 0, 6);
            miOpenDVD.Size = new Size(129, 32);
            miOpenDVD.Text = "打开…";
            // 
            // Sep1
            // 
            Sep1.Name = "Sep1";
            Sep1.Size = new Size(134, 6);
            // 
            // miAddFolder
            // 
            miAddFolder.Font = new Font("微软雅黑", 9f);
            miAddFolder.ForeColor = Color.FromArgb(177, 177, 177);
            miAddFolder.HoverForeColor = Color.FromArgb(123, 77, 188);
            miAddFolder.HoverImage = null;
            miAddFolder.Name = "miAddFolder";
            miAddFolder.NormalForeColor = Color.FromArgb(177, 177, 177);
            miAddFolder.NormalImage = null;
            miAddFolder.Padding = new Padding(0, 6, 0, 6);
            miAddFolder.Size = new Size(137, 32);
            miAddFolder.Text = "添加文件夹...";
            // 
            // pnlTop
            // 
            pnlTop.Controls.Add(BtnEdit);
            pnlTop.Controls.Add(BtnAddFile);
            pnlTop.Dock = DockStyle.Top;
            pnlTop.Location = new Point(0, 0);
            pnlTop.Name = "pnlTop";
            pnlTop.Size = new Size(1170, 45);
            pnlTop.TabIndex = 1;
            // 
            // BtnEdit
            // 
            BtnEdit.AutoEllipsis = false;
            BtnEdit.AutoSize = true;
            BtnEdit.BackColor = Color.FromArgb(70, 66, 67);
            BtnEdit.BorderColor = Color.FromArgb(70, 66, 67);
            BtnEdit.BorderThickness = 1;
            BtnEdit.DisableBackColor = Color.FromArgb(128, 243, 247, 250);
            BtnEdit.DisableBackgroundImage = null;
            BtnEdit.DisableBorderColor = Color.FromArgb(128, 214, 221, 229);
            BtnEdit.DisableForeColor = Color.FromArgb(128, 85, 102, 118);
            BtnEdit.DisableImage = null;
            BtnEdit.DownBackColor = Color.FromArgb(61, 142, 221);
            BtnEdit.DownBackgroundImage = null;
            BtnEdit.DownImage = null;
            BtnEdit.DropDownMenu = null;
            BtnEdit.Enabled = false;
            BtnEdit.FlatAppearance.BorderColor = Color.FromArgb(0, 0, 0, 0);
            BtnEdit.FlatAppearance.BorderSize = 0;
            BtnEdit.FlatAppearance.CheckedBackColor = Color.Transparent;
            BtnEdit.FlatAppearance.MouseDownBackColor = Color.Transparent;
            BtnEdit.FlatAppearance.MouseOverBackColor = Color.Transparent;
            BtnEdit.FlatStyle = FlatStyle.Flat;
            BtnEdit.Font = new Font("微软雅黑", 9f);
            BtnEdit.ForeColor = Color.White;
            BtnEdit.HoverBackColor = Color.FromArgb(47, 43, 44);
            BtnEdit.HoverBackgroundImage = null;
            BtnEdit.HoverBorderColor = Color.FromArgb(47, 43, 44);
            BtnEdit.HoverForeColor = Color.White;
            BtnEdit.HoverImage = null;
            BtnEdit.ImageTextSpacing = 4;
            BtnEdit.Location = new Point(188, 4);
            BtnEdit.Margin = new Padding(0);
            BtnEdit.MinimumSize = new Size(146, 35);
            BtnEdit.Name = "BtnEdit";
            BtnEdit.NormalBackColor = Color.FromArgb(70, 66, 67);
            BtnEdit.NormalBackgroundImage = null;
            BtnEdit.NormalBorderColor = Color.FromArgb(70, 66, 67);
            BtnEdit.NormalForeColor = Color.White;
            BtnEdit.NormalImage = null;
            BtnEdit.Padding = new Padding(32, 0, 32, 0);
            BtnEdit.PaddingExtra = new Padding(2);
            BtnEdit.Size = new Size(150, 39);
            BtnEdit.TabIndex = 1;
            BtnEdit.Text = "编辑";
            BtnEdit.TooltipText = null;
            BtnEdit.UseVisualStyleBackColor = false;
            BtnEdit.Visible = false;
            // 
            // pnlBottom
            // 
            pnlBottom.Controls.Add(UcSwitchMerge);
            pnlBottom.Controls.Add(lbMerge);
            pnlBottom.Controls.Add(pnlProfile);
            pnlBottom.Controls.Add(btnConvert);
            pnlBottom.Dock = DockStyle.Bottom;
            pnlBottom.Location = new Point(0, 448);
            pnlBottom.Name = "pnlBottom";
            pnlBottom.Size = new Size(1170, 62);
            pnlBottom.TabIndex = 3;
            // 
            // UcSwitchMerge
            // 
            UcSwitchMerge.Cursor = Cursors.Hand;
            UcSwitchMerge.Enabled = false;
            UcSwitchMerge.IsOn = false;
            UcSwitchMerge.Location = new Point(933, 18);
            UcSwitchMerge.Name = "UcSwitchMerge";
            UcSwitchMerge.Size = new Size(69, 23);
            UcSwitchMerge.TabIndex = 20;
            // 
            // lbMerge
            // 
            lbMerge.AutoSize = true;
            lbMerge.BackColor = Color.Transparent;
            lbMerge.ForeColor = Color.White;
            lbMerge.Location = new Point(799, 28);
            lbMerge.Name = "lbMerge";
            lbMerge.Size = new Size(85, 13);
            lbMerge.TabIndex = 19;
            lbMerge.Text = "合并为一个文件";
            // 
            // pnlProfile
            // 
            pnlProfile.BackColor = Color.Transparent;
            pnlProfile.ColumnCount = 3;
            pnlProfile.ColumnStyles.Add(new ColumnStyle());
            pnlProfile.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100f));
            pnlProfile.ColumnStyles.Add(new ColumnStyle());
            pnlProfile.Controls.Add(pnlSaveto, 1, 1);
            pnlProfile.Controls.Add(lbProfile, 0, 0);
            pnlProfile.Controls.Add(btnOpenOutPath, 2, 1);
            pnlProfile.Controls.Add(lbSaveto, 0, 1);
            pnlProfile.Controls.Add(btnSettings, 2, 0);
            pnlProfile.Controls.Add(btnProfile, 1, 0);
            pnlProfile.Dock = DockStyle.Left;
            pnlProfile.Location = new Point(0, 0);
            pnlProfile.Name = "pnlProfile";
            pnlProfile.RowCount = 2;
            pnlProfile.RowStyles.Add(new RowStyle(SizeType.Percent, 50f));
            pnlProfile.RowStyles.Add(new RowStyle(SizeType.Percent, 50f));
            pnlProfile.Size = new Size(710, 62);
            pnlProfile.TabIndex = 16;
            // 
            // pnlSaveto
            // 
            pnlSaveto.BackColor = Color.FromArgb(70, 66, 67);
            pnlSaveto.ColumnCount = 2;
            pnlSaveto.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100f));
            pnlSaveto.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 28f));
            pnlSaveto.Controls.Add(btnBrowse, 1, 0);
            pnlSaveto.Controls.Add(txtSaveto, 0, 0);
            pnlSaveto.Dock = DockStyle.Fill;
            pnlSaveto.Location = new Point(102, 35);
            pnlSaveto.Margin = new Padding(0, 4, 3, 4);
            pnlSaveto.Name = "pnlSaveto";
            pnlSaveto.RowCount = 1;
            pnlSaveto.RowStyles.Add(new RowStyle(SizeType.Percent, 100f));
            pnlSaveto.Size = new Size(513, 23);
            pnlSaveto.TabIndex = 17;
            // 
            // btnBrowse
            // 
            btnBrowse.Cursor = Cursors.Hand;
            btnBrowse.Dock = DockStyle.Fill;
            btnBrowse.ImageDown = null;
            btnBrowse.ImageHover = null;
            btnBrowse.ImageNormal = null;
            btnBrowse.ImageSize = new Size(16, 16);
            btnBrowse.Location = new Point(488, 3);
            btnBrowse.Name = "btnBrowse";
            btnBrowse.Size = new Size(22, 17);
            btnBrowse.TabIndex = 18;
            // 
            // txtSaveto
            // 
            txtSaveto.BackColor = Color.FromArgb(70, 66, 67);
            txtSaveto.BackgroundImageLayout = ImageLayout.Center;
            txtSaveto.BorderStyle = BorderStyle.None;
            txtSaveto.Cursor = Cursors.IBeam;
            txtSaveto.CursorDefault = null;
            txtSaveto.Dock = DockStyle.Fill;
            txtSaveto.ExStyleTransparent = false;
            txtSaveto.Font = new Font("微软雅黑", 9f);
            txtSaveto.ForeColor = Color.FromArgb(102, 102, 102);
            txtSaveto.Location = new Point(2, 2);
            txtSaveto.Margin = new Padding(2);
            txtSaveto.Name = "txtSaveto";
            txtSaveto.ReadOnly = false;
            txtSaveto.Size = new Size(481, 16);
            txtSaveto.TabIndex = 0;
            // 
            // lbProfile
            // 
            lbProfile.AutoSize = true;
            lbProfile.BackgroundImageLayout = ImageLayout.Center;
            lbProfile.Dock = DockStyle.Bottom;
            lbProfile.FlatStyle = FlatStyle.Flat;
            lbProfile.Font = new Font("微软雅黑", 9f);
            lbProfile.ForeColor = Color.White;
            lbProfile.Location = new Point(28, 6);
            lbProfile.Margin = new Padding(28, 2, 2, 0);
            lbProfile.MinimumSize = new Size(0, 25);
            lbProfile.Name = "lbProfile";
            lbProfile.Padding = new Padding(0, 0, 24, 0);
            lbProfile.Size = new Size(72, 25);
            lbProfile.TabIndex = 1;
            lbProfile.Text = "输出配置:";
            lbProfile.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // btnOpenOutPath
            // 
            btnOpenOutPath.AutoEllipsis = false;
            btnOpenOutPath.AutoSize = true;
            btnOpenOutPath.BackColor = Color.FromArgb(47, 43, 44);
            btnOpenOutPath.BorderColor = Color.FromArgb(82, 82, 83);
            btnOpenOutPath.DisableBackgroundImage = null;
            btnOpenOutPath.DisableImage = null;
            btnOpenOutPath.DownBackgroundImage = null;
            btnOpenOutPath.DownImage = null;
            btnOpenOutPath.DropDownMenu = null;
            btnOpenOutPath.FlatAppearance.BorderColor = Color.FromArgb(0, 0, 0, 0);
            btnOpenOutPath.FlatAppearance.BorderSize = 0;
            btnOpenOutPath.FlatAppearance.CheckedBackColor = Color.Transparent;
            btnOpenOutPath.FlatAppearance.MouseDownBackColor = Color.Transparent;
            btnOpenOutPath.FlatAppearance.MouseOverBackColor = Color.Transparent;
            btnOpenOutPath.FlatStyle = FlatStyle.Flat;
            btnOpenOutPath.Font = new Font("微软雅黑", 9f);
            btnOpenOutPath.ForeColor = Color.White;
            btnOpenOutPath.HoverBackColor = Color.FromArgb(47, 43, 44);
            btnOpenOutPath.HoverBackgroundImage = null;
            btnOpenOutPath.HoverForeColor = Color.White;
            btnOpenOutPath.HoverImage = null;
            btnOpenOutPath.Location = new Point(618, 34);
            btnOpenOutPath.Margin = new Padding(0, 3, 0, 3);
            btnOpenOutPath.MinimumSize = new Size(90, 25);
            btnOpenOutPath.Name = "btnOpenOutPath";
            btnOpenOutPath.NormalBackColor = Color.FromArgb(47, 43, 44);
            btnOpenOutPath.NormalBackgroundImage = null;
            btnOpenOutPath.NormalBorderColor = Color.FromArgb(82, 82, 83);
            btnOpenOutPath.NormalForeColor = Color.White;
            btnOpenOutPath.NormalImage = null;
            btnOpenOutPath.Size = new Size(92, 25);
            btnOpenOutPath.TabIndex = 15;
            btnOpenOutPath.Text = "打开";
            btnOpenOutPath.TooltipText = null;
            btnOpenOutPath.UseVisualStyleBackColor = false;
            // 
            // lbSaveto
            // 
            lbSaveto.AutoSize = true;
            lbSaveto.Dock = DockStyle.Top;
            lbSaveto.FlatStyle = FlatStyle.Flat;
            lbSaveto.ForeColor = Color.White;
            lbSaveto.Location = new Point(28, 36);
            lbSaveto.Margin = new Padding(28, 5, 2, 2);
            lbSaveto.MinimumSize = new Size(0, 25);
            lbSaveto.Name = "lbSaveto";
            lbSaveto.Padding = new Padding(0, 0, 24, 0);
            lbSaveto.Size = new Size(72, 25);
            lbSaveto.TabIndex = 2;
            lbSaveto.Text = "输出文件夹:";
            lbSaveto.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // btnSettings
            // 
            btnSettings.AutoEllipsis = false;
            btnSettings.AutoSize = true;
            btnSettings.BackColor = Color.FromArgb(47, 43, 44);
            btnSettings.BorderColor = Color.FromArgb(68, 187, 130);
            btnSettings.DisableBackgroundImage = null;
            btnSettings.DisableImage = null;
            btnSettings.DownBackgroundImage = null;
            btnSettings.DownImage = null;
            btnSettings.DropDownMenu = null;
            btnSettings.FlatAppearance.BorderColor = Color.FromArgb(0, 0, 0, 0);
            btnSettings.FlatAppearance.BorderSize = 0;
            btnSettings.FlatAppearance.CheckedBackColor = Color.Transparent;
            btnSettings.FlatAppearance.MouseDownBackColor = Color.Transparent;
            btnSettings.FlatAppearance.MouseOverBackColor = Color.Transparent;
            btnSettings.FlatStyle = FlatStyle.Flat;
            btnSettings.Font = new Font("微软雅黑", 9f);
            btnSettings.ForeColor = Color.White;
            btnSettings.HoverBackColor = Color.FromArgb(47, 43, 44);
            btnSettings.HoverBackgroundImage = null;
            btnSettings.HoverForeColor = Color.White;
            btnSettings.HoverImage = null;
            btnSettings.Location = new Point(618, 3);
            btnSettings.Margin = new Padding(0, 3, 0, 3);
            btnSettings.MinimumSize = new Size(90, 25);
            btnSettings.Name = "btnSettings";
            btnSettings.NormalBackColor = Color.FromArgb(47, 43, 44);
            btnSettings.NormalBackgroundImage = null;
            btnSettings.NormalBorderColor = Color.FromArgb(68, 187, 130);
            btnSettings.NormalForeColor = Color.White;
            btnSettings.NormalImage = null;
            btnSettings.Size = new Size(92, 25);
            btnSettings.TabIndex = 14;
            btnSettings.Text = "设置";
            btnSettings.TooltipText = null;
            btnSettings.UseVisualStyleBackColor = false;
            // 
            // btnProfile
            // 
            btnProfile.AutoEllipsis = false;
            btnProfile.AutoSize = true;
            btnProfile.BackColor = Color.FromArgb(70, 66, 67);
            btnProfile.BorderColor = Color.Empty;
            btnProfile.DisableBackgroundImage = null;
            btnProfile.DisableBackgroundImageChecked = null;
            btnProfile.DisableDropDownButtonImage = null;
            btnProfile.DisableDropDownButtonImageChecked = null;
            btnProfile.DisableImage = null;
            btnProfile.DisableImageChecked = null;
            btnProfile.Dock = DockStyle.Bottom;
            btnProfile.DownBackgroundImage = null;
            btnProfile.DownBackgroundImageChecked = null;
            btnProfile.DownDropDownButtonImage = null;
            btnProfile.DownImage = null;
            btnProfile.DownImageChecked = null;
            btnProfile.DropDownButtonWidth = 36f;
            btnProfile.DropDownForm = null;
            btnProfile.DropDownMenu = null;
            btnProfile.DropDownPosition = new Point(0, 0);
            btnProfile.DropDownSource = null;
            btnProfile.DropDownTriangleHeight = 6f;
            btnProfile.FlatAppearance.BorderColor = Color.FromArgb(0, 0, 0, 0);
            btnProfile.FlatAppearance.BorderSize = 0;
            btnProfile.FlatAppearance.CheckedBackColor = Color.Transparent;
            btnProfile.FlatAppearance.MouseDownBackColor = Color.Transparent;
            btnProfile.FlatAppearance.MouseOverBackColor = Color.Transparent;
            btnProfile.FlatStyle = FlatStyle.Flat;
            btnProfile.Font = new Font("微软雅黑", 9f);
            btnProfile.ForeColor = Color.White;
            btnProfile.HoverBackColor = Color.FromArgb(70, 66, 67);
            btnProfile.HoverBackgroundImage = null;
            btnProfile.HoverBackgroundImageChecked = null;
            btnProfile.HoverDropDownButtonImage = null;
            btnProfile.HoverImage = null;
            btnProfile.HoverImageChecked = null;
            btnProfile.Location = new Point(102, 5);
            btnProfile.Margin = new Padding(0, 2, 2, 0);
            btnProfile.MinimumSize = new Size(0, 25);
            btnProfile.Name = "btnProfile";
            btnProfile.NormalBackColor = Color.FromArgb(70, 66, 67);
            btnProfile.NormalBackgroundImage = null;
            btnProfile.NormalBackgroundImageChecked = null;
            btnProfile.NormalDropDownButtonImage = null;
            btnProfile.NormalDropDownButtonImageChecked = null;
            btnProfile.NormalForeColor = Color.White;
            btnProfile.NormalImage = null;
            btnProfile.NormalImageChecked = null;
            btnProfile.PaddingExtra = new Padding(0);
            btnProfile.SeparatorLineColor = Color.Gray;
            btnProfile.Size = new Size(514, 26);
            btnProfile.TabIndex = 1;
            btnProfile.Text = "btnProfile";
            btnProfile.TextChecked = null;
            ((Controls.ImageCheckBox)btnProfile).TooltipText = null;
            btnProfile.TooltipTextChecked = null;
            btnProfile.UseVisualStyleBackColor = false;
            // 
            // btnConvert
            // 
            btnConvert.Anchor = AnchorStyles.Right;
            btnConvert.AutoEllipsis = false;
            btnConvert.AutoSize = true;
            btnConvert.BackColor = Color.FromArgb(28, 163, 233);
            btnConvert.BorderColor = Color.FromArgb(8, 163, 233);
            btnConvert.DisableBackColor = Color.FromArgb(48, 46, 47);
            btnConvert.DisableBackgroundImage = null;
            btnConvert.DisableImage = null;
            btnConvert.DownBackColor = Color.FromArgb(0, 121, 203);
            btnConvert.DownBackgroundImage = null;
            btnConvert.DownBorderColor = Color.FromArgb(0, 121, 203);
            btnConvert.DownImage = null;
            btnConvert.DropDownMenu = null;
            btnConvert.Enabled = false;
            btnConvert.FlatAppearance.BorderColor = Color.FromArgb(0, 0, 0, 0);
            btnConvert.FlatAppearance.BorderSize = 0;
            btnConvert.FlatAppearance.CheckedBackColor = Color.Transparent;
            btnConvert.FlatAppearance.MouseDownBackColor = Color.Transparent;
            btnConvert.FlatAppearance.MouseOverBackColor = Color.Transparent;
            btnConvert.FlatStyle = FlatStyle.Flat;
            btnConvert.Font = new Font("微软雅黑", 9f);
            btnConvert.ForeColor = Color.White;
            btnConvert.HoverBackColor = Color.FromArgb(0, 141, 214);
            btnConvert.HoverBackgroundImage = null;
            btnConvert.HoverBorderColor = Color.FromArgb(0, 141, 214);
            btnConvert.HoverForeColor = Color.White;
            btnConvert.HoverImage = null;
            btnConvert.Location = new Point(1018, 8);
            btnConvert.Margin = new Padding(0);
            btnConvert.MinimumSize = new Size(140, 42);
            btnConvert.Name = "btnConvert";
            btnConvert.NormalBackColor = Color.FromArgb(28, 163, 233);
            btnConvert.NormalBackgroundImage = null;
            btnConvert.NormalBorderColor = Color.FromArgb(8, 163, 233);
            btnConvert.NormalForeColor = Color.White;
            btnConvert.NormalImage = null;
            btnConvert.Size = new Size(142, 44);
            btnConvert.TabIndex = 13;
            btnConvert.Text = "转换";
            btnConvert.TooltipText = null;
            btnConvert.UseVisualStyleBackColor = false;
            // 
            // ConvertPage
            // 
            ConvertPage.AutoScroll = true;
            ConvertPage.AutoSize = true;
            ConvertPage.BackColor = Color.Black;
            ConvertPage.ContextMenuStrip = miConvertEdit;
            ConvertPage.ElementColumnSpancing = 2;
            ConvertPage.ElementLineSpacing = 2;
            ConvertPage.isShowMetaBtn = false;
            ConvertPage.Location = new Point(393, 237);
            ConvertPage.Name = "ConvertPage";
            ConvertPage.SelectedItem = null;
            ConvertPage.Size = new Size(65, 31);
            ConvertPage.TabIndex = 2;
            // 
            // miConvertEdit
            // 
            miConvertEdit.Items.AddRange(new ToolStripItem[] { miPlay, miSep1, miEdit, miTrim, miSep2, miRemove, miClear, miSep3, miMediaInformation, miOpenFileLocation });
            miConvertEdit.Name = "ContextMenuStripEx1";
            miConvertEdit.Size = new Size(174, 246);
            // 
            // miPlay
            // 
            miPlay.Font = new Font("微软雅黑", 9f);
            miPlay.ForeColor = Color.FromArgb(177, 177, 177);
            miPlay.HoverForeColor = Color.FromArgb(123, 77, 188);
            miPlay.HoverImage = null;
            miPlay.Name = "miPlay";
            miPlay.NormalForeColor = Color.FromArgb(177, 177, 177);
            miPlay.NormalImage = null;
            miPlay.Padding = new Padding(0, 6, 0, 6);
            miPlay.Size = new Size(173, 32);
            miPlay.Text = "播放";
            // 
            // miSep1
            // 
            miSep1.Name = "miSep1";
            miSep1.Size = new Size(170, 6);
            // 
            // miEdit
            // 
            miEdit.Font = new Font("微软雅黑", 9f);
            miEdit.ForeColor = Color.FromArgb(177, 177, 177);
            miEdit.HoverForeColor = Color.FromArgb(123, 77, 188);
            miEdit.HoverImage = null;
            miEdit.Name = "miEdit";
            miEdit.NormalForeColor = Color.FromArgb(177, 177, 177);
            miEdit.NormalImage = null;
            miEdit.Padding = new Padding(0, 6, 0, 6);
            miEdit.Size = new Size(173, 32);
            miEdit.Text = "编辑";
            // 
            // miTrim
            // 
            miTrim.Font = new Font("微软雅黑", 9f);
            miTrim.ForeColor = Color.FromArgb(177, 177, 177);
            miTrim.HoverForeColor = Color.FromArgb(123, 77, 188);
            miTrim.HoverImage = null;
            miTrim.Name = "miTrim";
            miTrim.NormalForeColor = Color.FromArgb(177, 177, 177);
            miTrim.NormalImage = null;
            miTrim.Padding = new Padding(0, 6, 0, 6);
            miTrim.Size = new Size(173, 32);
            miTrim.Text = "剪辑";
            // 
            // miSep2
            // 
            miSep2.Name = "miSep2";
            miSep2.Size = new Size(170, 6);
            // 
            // miRemove
            // 
            miRemove.Font = new Font("微软雅黑", 9f);
            miRemove.ForeColor = Color.FromArgb(177, 177, 177);
            miRemove.HoverForeColor = Color.FromArgb(123, 77, 188);
            miRemove.HoverImage = null;
            miRemove.Name = "miRemove";
            miRemove.NormalForeColor = Color.FromArgb(177, 177, 177);
            miRemove.NormalImage = null;
            miRemove.Padding = new Padding(0, 6, 0, 6);
            miRemove.Size = new Size(173, 32);
            miRemove.Text = "移除";
            // 
            // miClear
            // 
            miClear.Font = new Font("微软雅黑", 9f);
            miClear.ForeColor = Color.FromArgb(177, 177, 177);
            miClear.HoverForeColor = Color.FromArgb(123, 77, 188);
            miClear.HoverImage = null;
            miClear.Name = "miClear";
            miClear.NormalForeColor = Color.FromArgb(177, 177, 177);
            miClear.NormalImage = null;
            miClear.Padding = new Padding(0, 6, 0, 6);
            miClear.Size = new Size(173, 32);
            miClear.Text = "清空";
            // 
            // miSep3
            // 
            miSep3.Name = "miSep3";
            miSep3.Size = new Size(170, 6);
            // 
            // miMediaInformation
            // 
            miMediaInformation.Font = new Font("微软雅黑", 9f);
            miMediaInformation.ForeColor = Color.FromArgb(177, 177, 177);
            miMediaInformation.HoverForeColor = Color.FromArgb(123, 77, 188);
            miMediaInformation.HoverImage = null;
            miMediaInformation.Name = "miMediaInformation";
            miMediaInformation.NormalForeColor = Color.FromArgb(177, 177, 177);
            miMediaInformation.NormalImage = null;
            miMediaInformation.Padding = new Padding(0, 6, 0, 6);
            miMediaInformation.Size = new Size(173, 32);
            miMediaInformation.Text = "媒体信息...";
            // 
            // miOpenFileLocation
            // 
            miOpenFileLocation.Font = new Font("微软雅黑", 9f);
            miOpenFileLocation.ForeColor = Color.FromArgb(177, 177, 177);
            miOpenFileLocation.HoverForeColor = Color.FromArgb(123, 77, 188);
            miOpenFileLocation.HoverImage = null;
            miOpenFileLocation.Name = "miOpenFileLocation";
            miOpenFileLocation.NormalForeColor = Color.FromArgb(177, 177, 177);
            miOpenFileLocation.NormalImage = null;
            miOpenFileLocation.Padding = new Padding(0, 6, 0, 6);
            miOpenFileLocation.Size = new Size(173, 32);
            miOpenFileLocation.Text = "打开所在文件夹";
            // 
            // btnAddFileMiddle
            // 
            btnAddFileMiddle.AutoEllipsis = false;
            btnAddFileMiddle.AutoSize = true;
            btnAddFileMiddle.BorderColor = Color.White;
            btnAddFileMiddle.BorderThickness = 2;
            btnAddFileMiddle.DisableBackgroundImage = null;
            btnAddFileMiddle.DisableImage = null;
            btnAddFileMiddle.DownBackColor = Color.FromArgb(214, 231, 247);
            btnAddFileMiddle.DownBackgroundImage = null;
            btnAddFileMiddle.DownImage = null;
            btnAddFileMiddle.DropDownMenu = null;
            btnAddFileMiddle.FlatAppearance.BorderColor = Color.FromArgb(0, 0, 0, 0);
            btnAddFileMiddle.FlatAppearance.BorderSize = 0;
            btnAddFileMiddle.FlatAppearance.CheckedBackColor = Color.Transparent;
            btnAddFileMiddle.FlatAppearance.MouseDownBackColor = Color.Transparent;
            btnAddFileMiddle.FlatAppearance.MouseOverBackColor = Color.Transparent;
            btnAddFileMiddle.FlatStyle = FlatStyle.Flat;
            btnAddFileMiddle.Font = new Font("微软雅黑", 9f);
            btnAddFileMiddle.ForeColor = Color.White;
            btnAddFileMiddle.HoverBackColor = Color.White;
            btnAddFileMiddle.HoverBackgroundImage = null;
            btnAddFileMiddle.HoverBorderColor = Color.Transparent;
            btnAddFileMiddle.HoverForeColor = Color.FromArgb(99, 168, 235);
            btnAddFileMiddle.HoverImage = null;
            btnAddFileMiddle.ImageTextSpacing = 4;
            btnAddFileMiddle.Location = new Point(415, 164);
            btnAddFileMiddle.Margin = new Padding(2);
            btnAddFileMiddle.MinimumSize = new Size(163, 52);
            btnAddFileMiddle.Name = "btnAddFileMiddle";
            btnAddFileMiddle.NormalBackColor = Color.Transparent;
            btnAddFileMiddle.NormalBackgroundImage = null;
            btnAddFileMiddle.NormalBorderColor = Color.White;
            btnAddFileMiddle.NormalForeColor = Color.White;
            btnAddFileMiddle.NormalImage = null;
            btnAddFileMiddle.Padding = new Padding(32, 0, 32, 0);
            btnAddFileMiddle.PaddingExtra = new Padding(2);
            btnAddFileMiddle.Size = new Size(167, 56);
            btnAddFileMiddle.TabIndex = 1;
            btnAddFileMiddle.Text = "添加媒体";
            btnAddFileMiddle.TooltipText = null;
            btnAddFileMiddle.UseVisualStyleBackColor = false;
            // 
            // lbAddFileMiddle
            // 
            lbAddFileMiddle.AutoSize = true;
            lbAddFileMiddle.BackgroundImageLayout = ImageLayout.Center;
            lbAddFileMiddle.FlatStyle = FlatStyle.Flat;
            lbAddFileMiddle.Font = new Font("微软雅黑", 24f, FontStyle.Italic);
            lbAddFileMiddle.ForeColor = Color.White;
            lbAddFileMiddle.Location = new Point(376, 118);
            lbAddFileMiddle.Margin = new Padding(2, 20, 2, 0);
            lbAddFileMiddle.Name = "lbAddFileMiddle";
            lbAddFileMiddle.Size = new Size(285, 37);
            lbAddFileMiddle.TabIndex = 0;
            lbAddFileMiddle.Text = "拖放媒体文件到这里";
            // 
            // pnlContent
            // 
            pnlContent.AutoScroll = true;
            pnlContent.BackColor = Color.Transparent;
            pnlContent.BackgroundImageLayout = ImageLayout.Stretch;
            pnlContent.Controls.Add(ConvertPage);
            pnlContent.Controls.Add(lbAddFileMiddle);
            pnlContent.Controls.Add(btnAddFileMiddle);
            pnlContent.Dock = DockStyle.Fill;
            pnlContent.Location = new Point(0, 45);
            pnlContent.Name = "pnlContent";
            pnlContent.Size = new Size(1170, 403);
            pnlContent.TabIndex = 12;
            // 
            // dlgOpenFile
            // 
            dlgOpenFile.Multiselect = true;
            // 
            // ConverterPage
            // 
            AutoScaleDimensions = new SizeF(96f, 96f);
            Controls.Add(pnlContent);
            Controls.Add(pnlBottom);
            Controls.Add(pnlTop);
            Name = "ConverterPage";
            Size = new Size(1170, 510);
            miConvertAddMedia.ResumeLayout(false);
            pnlTop.ResumeLayout(false);
            pnlTop.PerformLayout();
            pnlBottom.ResumeLayout(false);
            pnlBottom.PerformLayout();
            pnlProfile.ResumeLayout(false);
            pnlProfile.PerformLayout();
            pnlSaveto.ResumeLayout(false);
            pnlSaveto.PerformLayout();
            miConvertEdit.ResumeLayout(false);
            pnlContent.ResumeLayout(false);
            pnlContent.PerformLayout();
            ResumeLayout(false);
        }
        private CustTableLayoutPanel pnlProfile;
        private TextBoxEx txtSaveto;
        private Panel pnlTop;
        private Panel pnlContent;
        internal ConvertPage ConvertPage;
        private PanelEx pnlBottom;
        private Label lbProfile;
        private Label lbSaveto;
        private Controls.ImageDropDownButton btnProfile;
        private CustTableLayoutPanel pnlSaveto;
        private Controls.ImageButton btnOpenOutPath;
        private Controls.ImageButton btnAddFileMiddle;
        private Controls.ImageButton BtnAddFile;
        private Label lbAddFileMiddle;
        private Controls.ImageButton BtnEdit;
        private Label lbMerge;
        private ImageButtonEx btnBrowse;
        private Controls.ImageButton btnSettings;
        private ucSwitch UcSwitchMerge;
        private System.ComponentModel.IContainer components;
        private Controls.ImageButton btnConvert;
        private ContextMenuStrip miConvertAddMedia;
        private ToolStripMenuItemEx miAddVideo;
        private ToolStripMenuItemEx miAddAudio;
        private ToolStripMenuItemEx miAddImages;
        private ToolStripMenuItemEx miAddDVD;
        private ToolStripSeparator Sep1;
        private ToolStripMenuItemEx miAddFolder;
        private ToolStripMenuItemEx miPlay;
        private ToolStripMenuItemEx miOpenDVD;
        private ToolStripMenuItemEx miEdit;
        private ContextMenuStrip miConvertEdit;
        private ToolStripSeparator miSep1;
        private ToolStripMenuItemEx miTrim;
        private ToolStripMenuItemEx miClear;
        private ToolStripSeparator miSep2;
        private ToolStripMenuItemEx miRemove;
        private ToolStripSeparator miSep3;
        private ToolStripMenuItemEx miMediaInformation;
        private ToolStripMenuItemEx miOpenFileLocation;
        private OpenFileDialog dlgOpenFile;
    }
}
