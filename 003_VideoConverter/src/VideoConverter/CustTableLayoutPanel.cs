/*
 * A TableLayoutPanel that draws an optional border on top of its normal painting. When
 * CornerRadius is non-empty it draws an anti-aliased rounded outline through DrawRoundRectangle.
 * Otherwise it draws straight lines on the sides flagged in BorderSides. Setting the color, sides
 * or radius invalidates the control, and ResizeRedraw repaints it on every resize.
 */
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using Framework.Extension;

namespace VideoConverter
{
    public class CustTableLayoutPanel : TableLayoutPanel
    {
        private Color borderColor;
        private AnchorStyles borderSides;
        private ArcRadiusF cornerRadius;

        public CustTableLayoutPanel()
        {
            this.BackColor = Color.Transparent;
            this.ResizeRedraw = true;
            this.DoubleBuffered = true;
            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            this.SetStyle(ControlStyles.Opaque, false);
        }

        public Color BorderColor { get { return borderColor; } set { borderColor = value; Invalidate(); } }

        public AnchorStyles BorderSides { get { return borderSides; } set { borderSides = value; Invalidate(); } }

        public int BorderThickness { get; set; }

        public ArcRadiusF CornerRadius { get { return cornerRadius; } set { cornerRadius = value; Invalidate(); } }

        /// <summary>Border drawing as in Controls.PanelEx: a rounded outline when CornerRadius is set, else the chosen sides.</summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // An empty BorderColor, which is the default, turns the border off completely.
            if (BorderColor.IsEmpty) return;
            var rect = ClientRectangle;
            var g = e.Graphics;
            // A thickness of zero or less falls back to a 1-pixel pen.
            using (var pen = new Pen(BorderColor, BorderThickness > 0 ? BorderThickness : 1f))
            {
                if (!CornerRadius.IsEmpty)
                {
                    g.SmoothingMode = SmoothingMode.AntiAlias;
                    g.DrawRoundRectangle(new RoundRectangleArgs { Rectangle = rect, CornerRadius = CornerRadius, DrawBorder = true, BorderPen = pen, ScaleX = 1f, ScaleY = 1f });
                    // Returning here skips the side lines, so BorderSides has no effect while a
                    // radius is set.
                    return;
                }
                // Lines sit at Right - 1 and Bottom - 1 so they stay inside the client area. For
                // example, a width of 100 puts the right edge at x = 99.
                if ((BorderSides & AnchorStyles.Left) != 0) g.DrawLine(pen, 0, 0, 0, rect.Bottom - 1);
                if ((BorderSides & AnchorStyles.Right) != 0) g.DrawLine(pen, rect.Right - 1, 0, rect.Right - 1, rect.Bottom - 1);
                if ((BorderSides & AnchorStyles.Top) != 0) g.DrawLine(pen, 0, 0, rect.Right - 1, 0);
                if ((BorderSides & AnchorStyles.Bottom) != 0) g.DrawLine(pen, 0, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1);
            }
        }
    }
}
