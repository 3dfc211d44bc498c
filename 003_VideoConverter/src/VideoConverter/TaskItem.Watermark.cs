using System;
using System.Drawing;

namespace VideoConverter
{
    /// <summary>Draws a watermark into the output overlay that TaskItem renders before a conversion.</summary>
    internal static class WatermarkDrawing
    {
        /// <summary>
        /// The watermark's Rectangle holds fractions (0 to 1) of the frame, as FormPlayerWatermarkMask
        /// paints it on the preview; a text is stretched to fill it. Transparency runs from 0 (opaque)
        /// to 100 (invisible).
        /// </summary>
        internal static void DrawWatermark(this Watermark w, Graphics g, Rectangle frame)
        {
            if (!w.IsAvailable)
                return;
            var r = w.Rectangle;
            var dest = new RectangleF(frame.X + r.X * frame.Width, frame.Y + r.Y * frame.Height, r.Width * frame.Width, r.Height * frame.Height);
            if (w.Type == Watermark.WatermarkType.Image)
            {
                g.DrawImage(w.Image, Rectangle.Round(dest), 0, 0, w.Image.Width, w.Image.Height, GraphicsUnit.Pixel, w.ImageAttributes);
                return;
            }
            using (var sf = new StringFormat(StringFormat.GenericTypographic) { FormatFlags = StringFormatFlags.MeasureTrailingSpaces | (w.TextFont.GdiVerticalFont ? StringFormatFlags.DirectionVertical : 0) })
            using (var brush = new SolidBrush(Color.FromArgb(255 - (int)Math.Round(w.Transparency * 2.55), w.TextColor)))
            {
                SizeF size = g.MeasureString(w.Text, w.TextFont, PointF.Empty, sf);
                g.TranslateTransform(dest.X, dest.Y);
                g.ScaleTransform(dest.Width / size.Width, dest.Height / size.Height);
                g.DrawString(w.Text, w.TextFont, brush, PointF.Empty, sf);
                g.ResetTransform();
            }
        }
    }
}
