using System.Drawing;

namespace VideoConverter
{
    /// <summary>Draws a watermark into the output overlay that TaskItem renders before a conversion.</summary>
    internal static class WatermarkDrawing
    {
        /// <summary>
        /// The watermark's Rectangle is kept in ReferenceSize coordinates (the preview); it is scaled
        /// to the output frame. Transparency runs from 0 (opaque) to 100 (invisible).
        /// </summary>
        internal static void DrawWatermark(this Watermark w, Graphics g, Rectangle frame)
        {
            if (!w.IsAvailable)
                return;
            float sx = w.ReferenceSize.Width > 0 ? (float)frame.Width / w.ReferenceSize.Width : 1f;
            float sy = w.ReferenceSize.Height > 0 ? (float)frame.Height / w.ReferenceSize.Height : 1f;
            var r = w.Rectangle;
            var dest = new RectangleF(frame.X + r.X * sx, frame.Y + r.Y * sy, r.Width * sx, r.Height * sy);
            if (w.Type == Watermark.WatermarkType.Image)
            {
                g.DrawImage(w.Image, Rectangle.Round(dest), 0, 0, w.Image.Width, w.Image.Height, GraphicsUnit.Pixel, w.ImageAttributes);
                return;
            }
            using (var font = new Font(w.TextFont.FontFamily, w.TextFont.Size * sy, w.TextFont.Style, w.TextFont.Unit))
            using (var brush = new SolidBrush(Color.FromArgb(255 * (100 - w.Transparency) / 100, w.TextColor)))
                g.DrawString(w.Text, font, brush, dest);
        }
    }
}
