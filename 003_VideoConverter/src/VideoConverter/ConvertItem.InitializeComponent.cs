/*
 * Creates, styles and positions every child control of this row while layout is suspended.
 */
#pragma warning disable 1591

namespace VideoConverter
{
    public partial class ConvertItem : System.Windows.Forms.UserControl
    {
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.PnlRemove = new System.Windows.Forms.Panel();
            this.btnRemove = new ImageButtonEx();
            this.lbremainingTime = new System.Windows.Forms.Label();
            this.pnlcmbs = new CustTableLayoutPanel();
            this.btnSize = new VideoConverter.Controls.ImageButton();
            this.cmbSubtitle = new ImageComboBox();
            this.cmbAudio = new ImageComboBox();
            this.progressbar = new ucProgressBar();
            this.lbpercent = new System.Windows.Forms.Label();
            this.imgGo = new System.Windows.Forms.PictureBox();
            this.btnConvert = new VideoConverter.Controls.ImageButton();
            this.imgSuccess = new System.Windows.Forms.PictureBox();
            this.lbstate = new System.Windows.Forms.Label();
            this.lbFileName = new System.Windows.Forms.Label();
            this.pnlDestInfo = new SubConvertItem();
            this.pnlSrcInfo = new SubConvertItem();
            this.pnlThumb = new System.Windows.Forms.Panel();
            this.btnPlay = new ImageButtonEx();
            this.imgThumb = new System.Windows.Forms.PictureBox();
            this.pnlEdit = new System.Windows.Forms.Panel();
            this.btnTrim = new ImageButtonEx();
            this.btnEffect = new ImageButtonEx();
            this.btnCrop = new ImageButtonEx();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.PnlRemove.SuspendLayout();
            this.pnlcmbs.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.imgGo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.imgSuccess)).BeginInit();
            this.pnlThumb.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.imgThumb)).BeginInit();
            this.pnlEdit.SuspendLayout();
            this.SuspendLayout();
            // 
            // PnlRemove
            // 
            this.PnlRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.PnlRemove.BackColor = System.Drawing.Color.Transparent;
            this.PnlRemove.Controls.Add(this.btnRemove);
            this.PnlRemove.Location = new System.Drawing.Point(1135, 3);
            this.PnlRemove.Name = "PnlRemove";
            this.PnlRemove.Size = new System.Drawing.Size(32, 25);
            this.PnlRemove.TabIndex = 219;
            // 
            // btnRemove
            // 
            this.btnRemove.BackColor = System.Drawing.Color.Transparent;
            this.btnRemove.Cursor = System.Windows.Forms.Cursors.Hand;
            this.btnRemove.ImageDown = null;
            this.btnRemove.ImageHover = null;
            this.btnRemove.ImageNormal = null;
            this.btnRemove.ImageSize = new System.Drawing.Size(16, 16);
            this.btnRemove.Location = new System.Drawing.Point(10, 3);
            this.btnRemove.Name = "btnRemove";
            this.btnRemove.Size = new System.Drawing.Size(16, 16);
            this.btnRemove.TabIndex = 217;
            this.btnRemove.TabStop = false;
            // 
            // lbremainingTime
            // 
            this.lbremainingTime.AutoSize = true;
            this.lbremainingTime.BackColor = System.Drawing.Color.Transparent;
            this.lbremainingTime.ForeColor = System.Drawing.Color.White;
            this.lbremainingTime.Location = new System.Drawing.Point(652, 130);
            this.lbremainingTime.Name = "lbremainingTime";
            this.lbremainingTime.Size = new System.Drawing.Size(75, 13);
            this.lbremainingTime.TabIndex = 215;
            this.lbremainingTime.Text = "剩余时间:";
            this.lbremainingTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lbremainingTime.Visible = false;
            // 
            // pnlcmbs
            // 
            this.pnlcmbs.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.pnlcmbs.BackColor = System.Drawing.Color.Transparent;
            this.pnlcmbs.ColumnCount = 5;
            this.pnlcmbs.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 135F));
            this.pnlcmbs.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 14F));
            this.pnlcmbs.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 135F));
            this.pnlcmbs.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 19F));
            this.pnlcmbs.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.pnlcmbs.Controls.Add(this.btnSize, 4, 0);
            this.pnlcmbs.Controls.Add(this.cmbSubtitle, 2, 0);
            this.pnlcmbs.Controls.Add(this.cmbAudio, 0, 0);
            this.pnlcmbs.Font = new System.Drawing.Font("Microsoft YaHei UI", 9F);
            this.pnlcmbs.Location = new System.Drawing.Point(655, 117);
            this.pnlcmbs.Name = "pnlcmbs";
            this.pnlcmbs.RowCount = 1;
            this.pnlcmbs.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.pnlcmbs.Size = new System.Drawing.Size(373, 31);
            this.pnlcmbs.TabIndex = 212;
            // 
            // btnSize
            // 
            this.btnSize.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(47)))), ((int)(((byte)(43)))), ((int)(((byte)(44)))));
            this.btnSize.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(20)))), ((int)(((byte)(18)))), ((int)(((byte)(19)))));
            this.btnSize.CornerRadius = new Framework.Extension.ArcRadiusF(2F);
            this.btnSize.DisableBackgroundImage = null;
            this.btnSize.DisableImage = null;
            this.btnSize.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnSize.DownBackgroundImage = null;
            this.btnSize.DownImage = null;
            this.btnSize.DropDownMenu = null;
            this.btnSize.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.btnSize.FlatAppearance.BorderSize = 0;
            this.btnSize.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent;
            this.btnSize.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.btnSize.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.btnSize.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnSize.Font = new System.Drawing.Font("Microsoft YaHei UI", 9F);
            this.btnSize.ForeColor = System.Drawing.Color.White;
            this.btnSize.HoverBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(20)))), ((int)(((byte)(18)))), ((int)(((byte)(19)))));
            this.btnSize.HoverBackgroundImage = null;
            this.btnSize.HoverForeColor = System.Drawing.Color.White;
            this.btnSize.HoverImage = null;
            this.btnSize.Location = new System.Drawing.Point(303, 3);
            this.btnSize.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.btnSize.Name = "btnSize";
            this.btnSize.NormalBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(47)))), ((int)(((byte)(43)))), ((int)(((byte)(44)))));
            this.btnSize.NormalBackgroundImage = null;
            this.btnSize.NormalBorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(20)))), ((int)(((byte)(18)))), ((int)(((byte)(19)))));
            this.btnSize.NormalForeColor = System.Drawing.Color.White;
            this.btnSize.NormalImage = null;
            this.btnSize.Size = new System.Drawing.Size(70, 25);
            this.btnSize.TabIndex = 9;
            this.btnSize.Text = "SD";
            this.btnSize.TooltipText = null;
            this.btnSize.UseVisualStyleBackColor = false;
            // 
            // cmbSubtitle
            // 
            this.cmbSubtitle.ArrowImage = null;
            this.cmbSubtitle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(69)))), ((int)(((byte)(78)))), ((int)(((byte)(97)))));
            this.cmbSubtitle.BorderColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.BorderSides = System.Windows.Forms.AnchorStyles.None;
            this.cmbSubtitle.ButtonVisible = false;
            this.cmbSubtitle.CornerRadius = new Framework.Extension.ArcRadiusF(0F);
            this.cmbSubtitle.CornerRadiusDropDown = new Framework.Extension.ArcRadiusF(0F);
            this.cmbSubtitle.DisabledBackColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.DisabledForeColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.DrawBorder = false;
            this.cmbSubtitle.DropDownBackColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.DropDownBackgroundImage = null;
            this.cmbSubtitle.DropDownBorderColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.DropDownForeColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.DropDownHoverBackColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.DropDownHoverForeColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.DropDownSelectedBackColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.DropDownSelectedForeColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.DropDownSelectedImage = null;
            this.cmbSubtitle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSubtitle.Font = new System.Drawing.Font("Microsoft YaHei UI", 9F);
            this.cmbSubtitle.ForeColor = System.Drawing.Color.Transparent;
            this.cmbSubtitle.HoverBackColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.HoverBorderColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.HoverButtonColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.HoverForeColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.IconBackColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.IconForeColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.Image = null;
            this.cmbSubtitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.cmbSubtitle.ItemHeight = 18;
            this.cmbSubtitle.Location = new System.Drawing.Point(149, 0);
            this.cmbSubtitle.Margin = new System.Windows.Forms.Padding(0);
            this.cmbSubtitle.MaxDropDownItems = 8;
            this.cmbSubtitle.Name = "cmbSubtitle";
            this.cmbSubtitle.OnHoverBackColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.OnHoverBorderColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.OnHoverForeColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.PromptBackColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.PromptBorderColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.PromptForeColor = System.Drawing.Color.Empty;
            this.cmbSubtitle.PromptText = null;
            this.cmbSubtitle.SelectedIndex = -1;
            this.cmbSubtitle.SelectedItem = null;
            this.cmbSubtitle.Size = new System.Drawing.Size(135, 28);
            this.cmbSubtitle.TabIndex = 1;
            this.cmbSubtitle.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // cmbAudio
            // 
            this.cmbAudio.ArrowImage = null;
            this.cmbAudio.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(69)))), ((int)(((byte)(78)))), ((int)(((byte)(97)))));
            this.cmbAudio.BorderColor = System.Drawing.Color.Empty;
            this.cmbAudio.BorderSides = System.Windows.Forms.AnchorStyles.None;
            this.cmbAudio.ButtonVisible = false;
            this.cmbAudio.CornerRadius = new Framework.Extension.ArcRadiusF(0F);
            this.cmbAudio.CornerRadiusDropDown = new Framework.Extension.ArcRadiusF(0F);
            this.cmbAudio.DisabledBackColor = System.Drawing.Color.Empty;
            this.cmbAudio.DisabledForeColor = System.Drawing.Color.Empty;
            this.cmbAudio.DrawBorder = false;
            this.cmbAudio.DropDownBackColor = System.Drawing.Color.Empty;
            this.cmbAudio.DropDownBackgroundImage = null;
            this.cmbAudio.DropDownBorderColor = System.Drawing.Color.Empty;
            this.cmbAudio.DropDownForeColor = System.Drawing.Color.Empty;
            this.cmbAudio.DropDownHoverBackColor = System.Drawing.Color.Empty;
            this.cmbAudio.DropDownHoverForeColor = System.Drawing.Color.Empty;
            this.cmbAudio.DropDownSelectedBackColor = System.Drawing.Color.Empty;
            this.cmbAudio.DropDownSelectedForeColor = System.Drawing.Color.Empty;
            this.cmbAudio.DropDownSelectedImage = null;
            this.cmbAudio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbAudio.Font = new System.Drawing.Font("Microsoft YaHei UI", 9F);
            this.cmbAudio.ForeColor = System.Drawing.Color.Transparent;
            this.cmbAudio.HoverBackColor = System.Drawing.Color.Empty;
            this.cmbAudio.HoverBorderColor = System.Drawing.Color.Empty;
            this.cmbAudio.HoverButtonColor = System.Drawing.Color.Empty;
            this.cmbAudio.HoverForeColor = System.Drawing.Color.Empty;
            this.cmbAudio.IconBackColor = System.Drawing.Color.Empty;
            this.cmbAudio.IconForeColor = System.Drawing.Color.Empty;
            this.cmbAudio.Image = null;
            this.cmbAudio.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.cmbAudio.ItemHeight = 18;
            this.cmbAudio.Location = new System.Drawing.Point(0, 0);
            this.cmbAudio.Margin = new System.Windows.Forms.Padding(0);
            this.cmbAudio.MaxDropDownItems = 8;
            this.cmbAudio.Name = "cmbAudio";
            this.cmbAudio.OnHoverBackColor = System.Drawing.Color.Empty;
            this.cmbAudio.OnHoverBorderColor = System.Drawing.Color.Empty;
            this.cmbAudio.OnHoverForeColor = System.Drawing.Color.Empty;
            this.cmbAudio.PromptBackColor = System.Drawing.Color.Empty;
            this.cmbAudio.PromptBorderColor = System.Drawing.Color.Empty;
            this.cmbAudio.PromptForeColor = System.Drawing.Color.Empty;
            this.cmbAudio.PromptText = null;
            this.cmbAudio.SelectedIndex = -1;
            this.cmbAudio.SelectedItem = null;
            this.cmbAudio.Size = new System.Drawing.Size(135, 28);
            this.cmbAudio.TabIndex = 0;
            this.cmbAudio.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // progressbar
            // 
            this.progressbar.AlwayChangeValue = false;
            this.progressbar.AlwayShowProgressBtn = false;
            this.progressbar.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.progressbar.BackColor = System.Drawing.Color.Transparent;
            this.progressbar.CanChangeProgressByMouse = false;
            this.progressbar.ElementOffset_X = 6;
            this.progressbar.ForeColor = System.Drawing.Color.Transparent;
            this.progressbar.ForeImage = null;
            this.progressbar.Location = new System.Drawing.Point(200, 115);
            this.progressbar.MaxValue = ((long)(100));
            this.progressbar.Name = "progressbar";
            this.progressbar.ProgressBackImage = null;
            this.progressbar.ProgressHeight = 0;
            this.progressbar.ProgressWidth = 788;
            this.progressbar.Size = new System.Drawing.Size(800, 12);
            this.progressbar.TabIndex = 15;
            this.progressbar.TabStop = false;
            this.progressbar.Value = ((long)(0));
            this.progressbar.ValueBtnColor = System.Drawing.Color.Transparent;
            this.progressbar.ValueBtnImage = null;
            this.progressbar.ValueBtnRectangle = new System.Drawing.Rectangle(0, 0, 12, 12);
            this.progressbar.ValueImageBtnDefault = null;
            this.progressbar.ValueImageBtnDisabled = null;
            this.progressbar.ValueImageBtnDown = null;
            this.progressbar.ValueImageBtnOn = null;
            this.progressbar.Visible = false;
            // 
            // lbpercent
            // 
            this.lbpercent.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lbpercent.AutoEllipsis = true;
            this.lbpercent.AutoSize = true;
            this.lbpercent.BackColor = System.Drawing.Color.Transparent;
            this.lbpercent.ForeColor = System.Drawing.Color.White;
            this.lbpercent.Location = new System.Drawing.Point(1031, 115);
            this.lbpercent.MaximumSize = new System.Drawing.Size(349, 0);
            this.lbpercent.Name = "lbpercent";
            this.lbpercent.Size = new System.Drawing.Size(36, 13);
            this.lbpercent.TabIndex = 14;
            this.lbpercent.Text = "0%";
            this.lbpercent.Visible = false;
            // 
            // imgGo
            // 
            this.imgGo.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.imgGo.BackColor = System.Drawing.Color.Transparent;
            this.imgGo.Location = new System.Drawing.Point(560, 67);
            this.imgGo.Name = "imgGo";
            this.imgGo.Size = new System.Drawing.Size(30, 30);
            this.imgGo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.imgGo.TabIndex = 13;
            this.imgGo.TabStop = false;
            // 
            // btnConvert
            // 
            this.btnConvert.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.btnConvert.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(47)))), ((int)(((byte)(43)))), ((int)(((byte)(44)))));
            this.btnConvert.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(20)))), ((int)(((byte)(18)))), ((int)(((byte)(19)))));
            this.btnConvert.CornerRadius = new Framework.Extension.ArcRadiusF(2F);
            this.btnConvert.DisableBackgroundImage = null;
            this.btnConvert.DisableImage = null;
            this.btnConvert.DownBackgroundImage = null;
            this.btnConvert.DownImage = null;
            this.btnConvert.DropDownMenu = null;
            this.btnConvert.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.btnConvert.FlatAppearance.BorderSize = 0;
            this.btnConvert.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent;
            this.btnConvert.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.btnConvert.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.btnConvert.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnConvert.Font = new System.Drawing.Font("Microsoft YaHei UI", 9F);
            this.btnConvert.ForeColor = System.Drawing.Color.White;
            this.btnConvert.HoverBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(20)))), ((int)(((byte)(18)))), ((int)(((byte)(19)))));
            this.btnConvert.HoverBackgroundImage = null;
            this.btnConvert.HoverForeColor = System.Drawing.Color.White;
            this.btnConvert.HoverImage = null;
            this.btnConvert.Location = new System.Drawing.Point(1026, 49);
            this.btnConvert.Margin = new System.Windows.Forms.Padding(0);
            this.btnConvert.Name = "btnConvert";
            this.btnConvert.NormalBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(47)))), ((int)(((byte)(43)))), ((int)(((byte)(44)))));
            this.btnConvert.NormalBackgroundImage = null;
            this.btnConvert.NormalBorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(20)))), ((int)(((byte)(18)))), ((int)(((byte)(19)))));
            this.btnConvert.NormalForeColor = System.Drawing.Color.White;
            this.btnConvert.NormalImage = null;
            this.btnConvert.Size = new System.Drawing.Size(135, 42);
            this.btnConvert.TabIndex = 12;
            this.btnConvert.Text = "";
            this.btnConvert.TooltipText = null;
            this.btnConvert.UseVisualStyleBackColor = false;
            // 
            // imgSuccess
            // 
            this.imgSuccess.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.imgSuccess.BackColor = System.Drawing.Color.Transparent;
            this.imgSuccess.Location = new System.Drawing.Point(1063, 126);
            this.imgSuccess.Name = "imgSuccess";
            this.imgSuccess.Size = new System.Drawing.Size(49, 20);
            this.imgSuccess.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.imgSuccess.TabIndex = 11;
            this.imgSuccess.TabStop = false;
            this.imgSuccess.Visible = false;
            // 
            // lbstate
            // 
            this.lbstate.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.lbstate.AutoSize = true;
            this.lbstate.BackColor = System.Drawing.Color.Transparent;
            this.lbstate.ForeColor = System.Drawing.Color.White;
            this.lbstate.Location = new System.Drawing.Point(1060, 110);
            this.lbstate.Name = "lbstate";
            this.lbstate.Size = new System.Drawing.Size(40, 13);
            this.lbstate.TabIndex = 4;
            this.lbstate.Text = "lbstate";
            this.lbstate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lbstate.Visible = false;
            // 
            // lbFileName
            // 
            this.lbFileName.AutoEllipsis = true;
            this.lbFileName.AutoSize = true;
            this.lbFileName.BackColor = System.Drawing.Color.Transparent;
            this.lbFileName.ForeColor = System.Drawing.Color.White;
            this.lbFileName.Location = new System.Drawing.Point(200, 15);
            this.lbFileName.MaximumSize = new System.Drawing.Size(349, 0);
            this.lbFileName.Name = "lbFileName";
            this.lbFileName.Size = new System.Drawing.Size(57, 18);
            this.lbFileName.TabIndex = 3;
            this.lbFileName.Text = "lbFileName";
            this.lbFileName.UseCompatibleTextRendering = true;
            // 
            // pnlDestInfo
            // 
            this.pnlDestInfo.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.pnlDestInfo.BackColor = System.Drawing.Color.Transparent;
            this.pnlDestInfo.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(55)))), ((int)(((byte)(51)))), ((int)(((byte)(52)))));
            this.pnlDestInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlDestInfo.Font = new System.Drawing.Font("Microsoft YaHei UI", 8F);
            this.pnlDestInfo.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(177)))), ((int)(((byte)(177)))), ((int)(((byte)(177)))));
            this.pnlDestInfo.Location = new System.Drawing.Point(655, 45);
            this.pnlDestInfo.Name = "pnlDestInfo";
            this.pnlDestInfo.Size = new System.Drawing.Size(365, 55);
            this.pnlDestInfo.TabIndex = 2;
            // 
            // pnlSrcInfo
            // 
            this.pnlSrcInfo.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.pnlSrcInfo.BackColor = System.Drawing.Color.Transparent;
            this.pnlSrcInfo.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(55)))), ((int)(((byte)(51)))), ((int)(((byte)(52)))));
            this.pnlSrcInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlSrcInfo.Font = new System.Drawing.Font("Microsoft YaHei UI", 8F);
            this.pnlSrcInfo.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(177)))), ((int)(((byte)(177)))), ((int)(((byte)(177)))));
            this.pnlSrcInfo.Location = new System.Drawing.Point(200, 45);
            this.pnlSrcInfo.Name = "pnlSrcInfo";
            this.pnlSrcInfo.Size = new System.Drawing.Size(340, 55);
            this.pnlSrcInfo.TabIndex = 1;
            // 
            // pnlThumb
            // 
            this.pnlThumb.BackColor = System.Drawing.Color.Transparent;
            this.pnlThumb.Controls.Add(this.btnPlay);
            this.pnlThumb.Controls.Add(this.imgThumb);
            this.pnlThumb.Controls.Add(this.pnlEdit);
            this.pnlThumb.Location = new System.Drawing.Point(15, 18);
            this.pnlThumb.Name = "pnlThumb";
            this.pnlThumb.Size = new System.Drawing.Size(165, 120);
            this.pnlThumb.TabIndex = 0;
            // 
            // btnPlay
            // 
            this.btnPlay.BackColor = System.Drawing.Color.Transparent;
            this.btnPlay.Cursor = System.Windows.Forms.Cursors.Hand;
            this.btnPlay.ImageDown = null;
            this.btnPlay.ImageHover = null;
            this.btnPlay.ImageNormal = null;
            this.btnPlay.ImageSize = new System.Drawing.Size(49, 50);
            this.btnPlay.Location = new System.Drawing.Point(136, 97);
            this.btnPlay.Name = "btnPlay";
            this.btnPlay.Size = new System.Drawing.Size(29, 20);
            this.btnPlay.TabIndex = 5;
            // 
            // imgThumb
            // 
            this.imgThumb.BackColor = System.Drawing.Color.Transparent;
            this.imgThumb.Dock = System.Windows.Forms.DockStyle.Fill;
            this.imgThumb.Location = new System.Drawing.Point(0, 0);
            this.imgThumb.Name = "imgThumb";
            this.imgThumb.Size = new System.Drawing.Size(165, 93);
            this.imgThumb.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.imgThumb.TabIndex = 0;
            this.imgThumb.TabStop = false;
            // 
            // pnlEdit
            // 
            this.pnlEdit.BackColor = System.Drawing.Color.Transparent;
            this.pnlEdit.Controls.Add(this.btnTrim);
            this.pnlEdit.Controls.Add(this.btnEffect);
            this.pnlEdit.Controls.Add(this.btnCrop);
            this.pnlEdit.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlEdit.Location = new System.Drawing.Point(0, 93);
            this.pnlEdit.Name = "pnlEdit";
            this.pnlEdit.Size = new System.Drawing.Size(165, 27);
            this.pnlEdit.TabIndex = 1;
            // 
            // btnTrim
            // 
            this.btnTrim.BackColor = System.Drawing.Color.Transparent;
            this.btnTrim.Cursor = System.Windows.Forms.Cursors.Hand;
            this.btnTrim.ImageDown = null;
            this.btnTrim.ImageHover = null;
            this.btnTrim.ImageNormal = null;
            this.btnTrim.ImageSize = new System.Drawing.Size(15, 15);
            this.btnTrim.Location = new System.Drawing.Point(38, 6);
            this.btnTrim.Name = "btnTrim";
            this.btnTrim.Size = new System.Drawing.Size(17, 17);
            this.btnTrim.TabIndex = 1;
            // 
            // btnEffect
            // 
            this.btnEffect.BackColor = System.Drawing.Color.Transparent;
            this.btnEffect.Cursor = System.Windows.Forms.Cursors.Hand;
            this.btnEffect.ImageDown = null;
            this.btnEffect.ImageHover = null;
            this.btnEffect.ImageNormal = null;
            this.btnEffect.ImageSize = new System.Drawing.Size(15, 15);
            this.btnEffect.Location = new System.Drawing.Point(110, 6);
            this.btnEffect.Name = "btnEffect";
            this.btnEffect.Size = new System.Drawing.Size(17, 17);
            this.btnEffect.TabIndex = 2;
            // 
            // btnCrop
            // 
            this.btnCrop.BackColor = System.Drawing.Color.Transparent;
            this.btnCrop.Cursor = System.Windows.Forms.Cursors.Hand;
            this.btnCrop.ImageDown = null;
            this.btnCrop.ImageHover = null;
            this.btnCrop.ImageNormal = null;
            this.btnCrop.ImageSize = new System.Drawing.Size(15, 15);
            this.btnCrop.Location = new System.Drawing.Point(74, 6);
            this.btnCrop.Name = "btnCrop";
            this.btnCrop.Size = new System.Drawing.Size(17, 17);
            this.btnCrop.TabIndex = 3;
            // 
            // ConvertItem
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.Controls.Add(this.PnlRemove);
            this.Controls.Add(this.lbremainingTime);
            this.Controls.Add(this.pnlcmbs);
            this.Controls.Add(this.progressbar);
            this.Controls.Add(this.lbpercent);
            this.Controls.Add(this.imgGo);
            this.Controls.Add(this.btnConvert);
            this.Controls.Add(this.imgSuccess);
            this.Controls.Add(this.lbstate);
            this.Controls.Add(this.lbFileName);
            this.Controls.Add(this.pnlDestInfo);
            this.Controls.Add(this.pnlSrcInfo);
            this.Controls.Add(this.pnlThumb);
            this.Name = "ConvertItem";
            this.Size = new System.Drawing.Size(1170, 160);
            this.PnlRemove.ResumeLayout(false);
            this.pnlcmbs.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.imgGo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.imgSuccess)).EndInit();
            this.pnlThumb.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.imgThumb)).EndInit();
            this.pnlEdit.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
