/*
 * Draws one line through the control's middle in ForeColor, horizontally when it is at least as
 * wide as tall and vertically otherwise.
 */
using System.Drawing;
using System.Windows.Forms;

namespace VideoConverter.Controls
{
    /// <summary>A decorative separator line in ForeColor, horizontal or vertical by its shape.</summary>
    public class ImageLine : Control
    {
        public ImageLine()
        {
            // ResizeRedraw repaints on every resize, so the line stays centered.
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            using (var pen = new Pen(ForeColor))
            {
                // Integer division picks the center row, so a Height of 7 draws at y=3.
                if (Width >= Height) e.Graphics.DrawLine(pen, 0, Height / 2, Width, Height / 2);
                else e.Graphics.DrawLine(pen, Width / 2, 0, Width / 2, Height);
            }
        }
    }
}
