namespace VideoConverter
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class FormSkinFramePop : FormSkinFrame, global::System.ComponentModel.INotifyPropertyChanged
    {
        private global::System.ComponentModel.IContainer components;
        private global::System.Drawing.Color headerColor;
        private int headerHeight;
        private static global::System.Drawing.Brush titleBrush;
        private static global::System.Drawing.Size buttonSize;
        private static readonly int buttonRightMargin;
        private static readonly int buttonTop;
        private static readonly int buttonSpacing;
        private global::System.Drawing.Region movingRegion;
        private global::System.Drawing.Image logoImage;
        private bool showHeader;
        private bool showLogo;
        private bool showTitle;
        private int titleLeftSpacing;

        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        static FormSkinFramePop()
        {
            titleBrush = global::System.Drawing.Brushes.White;
            buttonSize = new global::System.Drawing.Size(18, 18);
            buttonRightMargin = 12;
            buttonTop = 12;
            buttonSpacing = 12;
        }

        public FormSkinFramePop()
        {
            InitializeComponent();
        }

        //Form 重写 Dispose，以清理组件列表。
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        // 注意: 以下过程是 Windows 窗体设计器所必需的。
        // 可以使用 Windows 窗体设计器修改它。  
        // 不要使用代码编辑器修改它。
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new global::System.Drawing.SizeF(96.0f, 96.0f);
            this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Dpi;
            this.BackColor = global::System.Drawing.SystemColors.Control;
            this.ClientSize = new global::System.Drawing.Size(284, 262);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormSkinFramePop";
            this.ShowInTaskbar = false;
            this.ResumeLayout(false);
        }

        [global::System.ComponentModel.DefaultValue(typeof(global::System.Drawing.Color), "")]
        public global::System.Drawing.Color HeaderColor
        {
            get
            {
                return headerColor;
            }

            set
            {
                if (headerColor != value)
                {
                    headerColor = value;
                    this.Invalidate();
                }
            }
        }

        [global::System.ComponentModel.DefaultValue(0)]
        public int HeaderHeight
        {
            get
            {
                return headerHeight;
            }

            set
            {
                if (headerHeight != value)
                {
                    headerHeight = value;
                    this.Invalidate();
                }
            }
        }

        public global::System.Drawing.Image LogoImage
        {
            get
            {
                return logoImage;
            }

            set
            {
                logoImage = value;
            }
        }

        public bool ShowHeader
        {
            get
            {
                return showHeader;
            }

            set
            {
                showHeader = value;
            }
        }

        [global::System.ComponentModel.DefaultValue(false)]
        public bool ShowLogo
        {
            get
            {
                return showLogo;
            }

            set
            {
                showLogo = value;
            }
        }

        [global::System.ComponentModel.DefaultValue(false)]
        public bool ShowTitle
        {
            get
            {
                return showTitle;
            }

            set
            {
                showTitle = value;
            }
        }

        [global::System.ComponentModel.DefaultValue(0)]
        public int TitleLeftSpacing
        {
            get
            {
                return titleLeftSpacing;
            }

            set
            {
                titleLeftSpacing = value;
            }
        }

        protected override global::System.Drawing.Region WindowMovingRegion
        {
            get
            {
                return movingRegion;
            }
        }

        protected override global::System.Drawing.Brush WinTitleBrush
        {
            get
            {
                return titleBrush;
            }
        }

        protected override void DrawButtons(global::System.Drawing.Graphics graphics)
        {
            global::System.Drawing.Image closeImage;
            if (MouseDownBtnClose)
            {
                closeImage = (global::System.Drawing.Image)global::VideoConverter.My.Resources.Resources.CloseButtonPressed;
            }
            else if (MouseHoverBtnClose)
            {
                closeImage = (global::System.Drawing.Image)global::VideoConverter.My.Resources.Resources.CloseButtonHover;
            }
            else
            {
                closeImage = (global::System.Drawing.Image)global::VideoConverter.My.Resources.Resources.CloseButton;
            }

            graphics.DrawImage(closeImage, GetCloseButtonRect());

            if (this.MaximizeBox)
            {
                bool maximized = this.WindowState == global::System.Windows.Forms.FormWindowState.Maximized;
                global::System.Drawing.Image maxImage = maximized
                    ? (global::System.Drawing.Image)global::VideoConverter.My.Resources.Resources.RestoreButton
                    : (global::System.Drawing.Image)global::VideoConverter.My.Resources.Resources.MaxButton;

                if (MouseDownBtnMax)
                {
                    maxImage = maximized
                        ? (global::System.Drawing.Image)global::VideoConverter.My.Resources.Resources.RestoreButtonPressed
                        : (global::System.Drawing.Image)global::VideoConverter.My.Resources.Resources.MaxButtonPressed;
                }
                else if (MouseHoverBtnMax)
                {
                    maxImage = maximized
                        ? (global::System.Drawing.Image)global::VideoConverter.My.Resources.Resources.RestoreButtonHover
                        : (global::System.Drawing.Image)global::VideoConverter.My.Resources.Resources.MaxButtonHover;
                }

                graphics.DrawImage(maxImage, GetMaxButtonRect());
            }

            if (this.MinimizeBox)
            {
                global::System.Drawing.Image minImage;
                if (MouseDownBtnMin)
                {
                    minImage = (global::System.Drawing.Image)global::VideoConverter.My.Resources.Resources.MinButtonPressed;
                }
                else if (MouseHoverBtnMin)
                {
                    minImage = (global::System.Drawing.Image)global::VideoConverter.My.Resources.Resources.MinButtonHover;
                }
                else
                {
                    minImage = (global::System.Drawing.Image)global::VideoConverter.My.Resources.Resources.MinButton;
                }

                graphics.DrawImage(minImage, GetMinButtonRect());
            }
        }

        protected override global::System.Drawing.Rectangle GetCloseButtonRect()
        {
            return new global::System.Drawing.Rectangle(checked((this.Width - buttonRightMargin) - buttonSize.Width), buttonTop, buttonSize.Width, buttonSize.Height);
        }

        protected override global::System.Drawing.Rectangle GetMaxButtonRect()
        {
            if (this.MaximizeBox)
            {
                return new global::System.Drawing.Rectangle(checked((this.Width - buttonRightMargin) - buttonSize.Width - buttonSpacing - buttonSize.Width), buttonTop, buttonSize.Width, buttonSize.Height);
            }

            return global::System.Drawing.Rectangle.Empty;
        }

        protected override global::System.Drawing.Rectangle GetMinButtonRect()
        {
            if (!this.MinimizeBox)
            {
                return global::System.Drawing.Rectangle.Empty;
            }

            if (this.MaximizeBox)
            {
                return new global::System.Drawing.Rectangle(checked((this.Width - buttonRightMargin) - buttonSize.Width - (buttonSpacing * 2) - (buttonSize.Width * 2)), buttonTop, buttonSize.Width, buttonSize.Height);
            }

            return new global::System.Drawing.Rectangle(checked((this.Width - buttonRightMargin) - buttonSize.Width - buttonSpacing - buttonSize.Width), buttonTop, buttonSize.Width, buttonSize.Height);
        }

        protected override global::System.Drawing.Rectangle GetTitleRect()
        {
            int right = checked((this.Width - buttonRightMargin) - buttonSize.Width);
            if (this.MaximizeBox)
            {
                right = checked(right - (buttonRightMargin + buttonSize.Width));
            }

            if (this.MinimizeBox)
            {
                right = checked(right - (buttonRightMargin + buttonSize.Width));
            }

            if (global::AppCore.AppSetInfo.isArabic)
            {
                return global::System.Drawing.Rectangle.FromLTRB(TitleLeftSpacing, 0, 180, 32);
            }

            return global::System.Drawing.Rectangle.FromLTRB(TitleLeftSpacing, 0, right, 32);
        }

        protected override void OnClosed(global::System.EventArgs e)
        {
            base.OnClosed(e);
            if (this.Owner != null)
            {
                this.Owner.VisibleChanged -= new global::System.EventHandler(Owner_VisibleChanged);
            }
        }

        protected override void OnLoad(global::System.EventArgs e)
        {
            base.OnLoad(e);
            if (this.Owner != null)
            {
                this.Owner.VisibleChanged += new global::System.EventHandler(Owner_VisibleChanged);
            }
        }

        private void Owner_VisibleChanged(object sender, global::System.EventArgs e)
        {
            if (this.Owner != null)
            {
                this.Visible = this.Owner.Visible;
            }
        }

        protected override void OnPaint(global::System.Windows.Forms.PaintEventArgs e)
        {
            base.OnPaint(e);
            global::System.Drawing.Graphics graphics = e.Graphics;

            if (ShowHeader)
            {
                global::System.Drawing.Color color = HeaderColor;
                if (color.A != 0 && HeaderHeight > 0)
                {
                    using (global::System.Drawing.Brush headerBrush = new global::System.Drawing.SolidBrush(HeaderColor))
                    {
                        graphics.FillRectangle(headerBrush, 0, 0, this.Width, HeaderHeight);
                    }

                    using (global::System.Drawing.Pen linePen = new global::System.Drawing.Pen(global::System.Drawing.Color.FromArgb(45, 42, 43)))
                    {
                        graphics.DrawLine(linePen, 0, checked(HeaderHeight - 1), this.Width, checked(HeaderHeight - 1));
                    }
                }
            }

            DrawButtons(graphics);

            if (ShowTitle && !string.IsNullOrEmpty(this.Text))
            {
                global::System.Drawing.Rectangle titleRect = GetTitleRect();
                titleRect.Y = checked(titleRect.Y + 2);
                if (this.RightToLeft == global::System.Windows.Forms.RightToLeft.Yes & this.RightToLeftLayout)
                {
                    graphics.MultiplyTransform(new global::System.Drawing.Drawing2D.Matrix(-1.0f, 0.0f, 0.0f, 1.0f, (float)titleRect.Width, 0.0f));
                    graphics.DrawString(this.Text, this.Font, WinTitleBrush, (global::System.Drawing.RectangleF)titleRect, TitleTextFormat);
                    graphics.ResetTransform();
                }
                else
                {
                    graphics.DrawString(this.Text, this.Font, WinTitleBrush, (global::System.Drawing.RectangleF)titleRect, TitleTextFormat);
                }
            }

            if (ShowLogo && LogoImage != null)
            {
                global::System.Drawing.Size logoSize = new global::System.Drawing.Size(22, 22);
                graphics.DrawImage(LogoImage, 14, 14, logoSize.Width, logoSize.Height);
            }

            using (global::System.Drawing.Pen borderPen = new global::System.Drawing.Pen(global::System.Drawing.Color.FromArgb(45, 42, 43)))
            {
                graphics.DrawRectangle(borderPen, 0, 0, checked(this.Width - 1), checked(this.Height - 1));
            }
        }

        protected override void OnSizeChanged(global::System.EventArgs e)
        {
            base.OnSizeChanged(e);
            if (movingRegion != null)
            {
                movingRegion.Dispose();
            }

            movingRegion = new global::System.Drawing.Region(GetTitleRect());
        }
    }
}
