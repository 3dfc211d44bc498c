/*
 * Draws a label's text as a vector outline, with an optional backing box, shadow and border whose
 * colors come from StyleColors, then adds a rounded frame on hover or selection. OnMouseEnter and
 * OnMouseLeave set a hover flag and invalidate, so OnPaint redraws the frame right away.
 */
using Framework.Extension;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Linq;
using System.Windows.Forms;
using VideoConverter.Controls;

namespace VideoConverter
{
    public class LabelExSubtitleStyle : LabelEx
    {
        #region Variables
        /// <summary>
        /// Set only by the mouse enter and leave overrides. OnPaint uses it to decide whether to
        /// draw the frame and which pen to use.
        /// </summary>
        private bool IsMouseEnter;
        private IContainer components;
        private bool selected;
        #endregion

        #region Properties
        public bool Selected
        {
            get { return selected; }
            set { selected = value; }
        }

        public StringFormat StringFormat { get; set; }
        public SubtitleStyleColors StyleColors { get; set; }
        public Color TextColor { get; set; }
        #endregion

        #region Constructors
        public LabelExSubtitleStyle() : base()
        {
            Font = CommonUtility.Fonts.Font12;

            ResizeRedraw = true;

            DoubleBuffered = true;
            SetStyle(ControlStyles.DoubleBuffer, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.ResizeRedraw, true);

            InitializeComponent();
        }

        private void InitializeComponent()
        {
            SuspendLayout();

            TextAlign = System.Drawing.ContentAlignment.MiddleCenter;

            ResumeLayout(false);
        }
        #endregion

        #region Methods
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                    components.Dispose();
            }

            base.Dispose(disposing);
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);

            IsMouseEnter = true;
            Invalidate();
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);

            IsMouseEnter = false;
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Rectangle r = ClientRectangle;

            Graphics g = e.Graphics;
            g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit;
            g.SmoothingMode = SmoothingMode.AntiAlias;

            g.PixelOffsetMode = PixelOffsetMode.Half;

            using (GraphicsPath p = new GraphicsPath())
            {
                Rectangle r2 = r;

                // The text path is laid out inside the client area with 8 px trimmed from each
                // side and 4 px from the top and bottom. For example, 200x40 becomes 184x32 at
                // (8,4).
                r2.Inflate(-8, -4);

                // The font size is multiplied by its unit's pixel factor so the path's em size is
                // in pixels.
                p.AddString(Text, Font.FontFamily, (int)Font.Style, Font.Size * Font.Unit.UnitToPixelFactors().X, r2, StringFormat);

                if (!StyleColors.TextBackColor.IsEmpty)
                    using (SolidBrush sb = new SolidBrush(StyleColors.TextBackColor))
                    {
                        SizeF size = g.MeasureString(Text, Font, new PointF(), StringFormat);

                        // The text is measured from the origin and then centered in r2. With
                        // r2.Left 8, width 184 and text 100 px wide, the box starts at 8 + 42 =
                        // 50.
                        RectangleF boundBox = new RectangleF(new PointF(r2.Left + (r2.Width - size.Width) / 2, r2.Top + (r2.Height - size.Height) / 2), size);

                        // Pads the backing box by 3 px on each side and 1 px above and below.
                        boundBox.Inflate(3, 1);

                        g.FillRectangle(sb, boundBox);
                    }

                if (!StyleColors.TextShadowColor.IsEmpty)
                    using (Pen p2 = new Pen(StyleColors.TextShadowColor, 2.5f))
                    {
                        // Each of these translations adds to the one before it, so the shadow is
                        // stroked at offsets (0.5,1), (1,2) and (1.5,2.5). ResetTransform then
                        // restores the transform before the border and fill are drawn.
                        g.TranslateTransform(0.5f, 1, MatrixOrder.Prepend);

                        g.DrawPath(p2, p);

                        g.TranslateTransform(0.5f, 1);

                        g.DrawPath(p2, p);

                        g.TranslateTransform(0.5f, 0.5f);

                        g.DrawPath(p2, p);

                        g.ResetTransform();
                    }

                if (!StyleColors.TextBorderColor.IsEmpty)
                    using (Pen p2 = new Pen(StyleColors.TextBorderColor, 2.5f))
                        g.DrawPath(p2, p);

                // The fill is drawn last so the text face covers the inner half of the shadow and
                // border strokes.
                using (SolidBrush sb = new SolidBrush(TextColor))
                    g.FillPath(sb, p);
            }

            if (IsMouseEnter || Selected)
            {
                Rectangle r1 = r;

                // The frame extends 1 px above and below the client rectangle.
                r1.Inflate(0, 1);

                RoundRectangleArgs args = new RoundRectangleArgs
                {
                    Rectangle = r1,
                    CornerRadius = new ArcRadiusF(6f),
                    ScaleX = 0,
                    ScaleY = 1,
                    DrawBorder = true,
                    BorderPen = IsMouseEnter ? Pens.Red : Pens.DarkCyan
                };

                g.DrawRoundRectangle(args);
            }
        }
        #endregion
    }
}
