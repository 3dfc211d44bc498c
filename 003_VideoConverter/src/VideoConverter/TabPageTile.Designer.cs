using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
    [DesignerGenerated]
    public class TabPageTile : SelecTabControl
    {
        private IContainer components;

        private static readonly Size IconSize;
        private static readonly Brush TextBrush;
        private static readonly Brush HoverTextBrush;
        private static readonly Brush SelectedTextBrush;
        private static readonly StringFormat TitleFormat;

        private string title;
        private Point formStartLocation;
        private Point mouseStartLocation;
        private bool isDragging;
        private int dragDeltaX;
        private int dragDeltaY;
        private Image imageHover;
        private Image imageNormal;
        private Image imageSelected;

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
                this.components.Dispose();
            base.Dispose(disposing);
        }

        public TabPageTile() { InitializeComponent(); }

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new SizeF(96f, 96f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.BackColor = Color.FromArgb(43, 50, 69);
            this.DoubleBuffered = false;
            this.Name = (string)StringTable.Get(1900);
            this.Size = new Size(116, 80);
            this.ResumeLayout(false);
        }

        public Image ImageHover
        {
            get
            {
                return this.imageHover;
            }
            set
            {
                this.imageHover = value;
            }
        }

        public Image ImageNormal
        {
            get
            {
                return this.imageNormal;
            }
            set
            {
                this.imageNormal = value;
            }
        }

        public Image ImageSelected
        {
            get
            {
                return this.imageSelected;
            }
            set
            {
                this.imageSelected = value;
            }
        }

        public string Title
        {
            get
            {
                return this.title;
            }
            set
            {
                if (Operators.CompareString(this.title, value, false) != 0)
                {
                    this.title = value;
                    this.Invalidate();
                }
            }
        }

        static TabPageTile()
        {
            TabPageTile.IconSize = new Size(16, 16);
            TabPageTile.TextBrush = new SolidBrush(AppColors.ProgramWindowBrush);
            TabPageTile.HoverTextBrush = new SolidBrush(AppColors.LightSidbarColor);
            TabPageTile.SelectedTextBrush = new SolidBrush(Color.FromArgb(249, 116, 95));
            TabPageTile.TitleFormat = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip)
            {
                LineAlignment = StringAlignment.Center,
                Alignment = StringAlignment.Center
            };
        }

        protected override void OnClick(EventArgs e)
        {
            if (Math.Abs(this.dragDeltaX) > 1)
                return;
            if (Math.Abs(this.dragDeltaY) > 1)
                return;
            base.OnClick(e);
        }

        protected override void OnIsSelectedChanged()
        {
            base.OnIsSelectedChanged();
            this.BackColor = !this.IsSelected ? Color.Transparent : Color.FromArgb(47, 43, 44);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Form form = this.FindForm();
            if (form != null)
            {
                this.isDragging = true;
                this.formStartLocation = form.Location;
                this.mouseStartLocation = Control.MousePosition;
            }
            this.dragDeltaY = 0;
            this.dragDeltaX = 0;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (!this.isDragging)
                return;
            Form form = this.FindForm();
            if (form == null)
                return;
            this.dragDeltaX = checked(Control.MousePosition.X - this.mouseStartLocation.X);
            this.dragDeltaY = checked(Control.MousePosition.Y - this.mouseStartLocation.Y);
            form.Location = checked(new Point(this.formStartLocation.X + this.dragDeltaX, this.formStartLocation.Y + this.dragDeltaY));
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            this.isDragging = false;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Rectangle iconRect = new Rectangle(checked(this.Width - TabPageTile.IconSize.Width) / 2, 5, TabPageTile.IconSize.Width, TabPageTile.IconSize.Height);

            Image image;
            if (this.IsSelected)
                image = this.ImageSelected;
            else if (this.IsHovered)
                image = this.ImageHover;
            else
                image = this.ImageNormal;

            if (image != null)
                e.Graphics.DrawImage(image, iconRect);

            if (!string.IsNullOrEmpty(this.Title))
            {
                Rectangle textRect = new Rectangle(0, iconRect.Bottom, this.Width, checked(this.Height - iconRect.Bottom));
                Brush brush;
                if (this.IsSelected)
                    brush = TabPageTile.SelectedTextBrush;
                else if (this.IsHovered)
                    brush = TabPageTile.HoverTextBrush;
                else
                    brush = TabPageTile.TextBrush;
                e.Graphics.DrawString(this.Title, (Font)CommonUtility.Fonts.Font16, brush, (RectangleF)textRect, TabPageTile.TitleFormat);
            }

            if (this.DesignMode)
            {
                using (Pen pen = new Pen(Color.Black))
                {
                    pen.DashStyle = DashStyle.Dot;
                    e.Graphics.DrawRectangle(pen, 0, 0, checked(this.Width - 1), checked(this.Height - 1));
                }
            }
        }

        public void SetImages(Image imgNormal, Image imgHover, Image imgSelected)
        {
            this.ImageNormal = imgNormal;
            this.ImageHover = imgHover;
            this.ImageSelected = imgSelected;
            this.Invalidate();
        }
    }
}
