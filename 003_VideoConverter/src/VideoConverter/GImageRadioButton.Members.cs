/*
 * Shared state and wiring for GImageRadioButton: backing fields for its colours, images and
 * layout, the handlers the constructor attaches, and thin wrappers for painting. Text, padding and
 * size changes all route to UpdateBackgroundImages, which rebuilds the per-state fill bitmaps for
 * the padded client area. A checked change routes to UpdateFlatAppearance, which copies the three
 * colour getters below into FlatAppearance. Every wrapper forwards to one call with no extra
 * checks, except DrawImageAt and DrawLineAndDisposePen.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;

namespace VideoConverter;

/// <summary>
/// The members of GImageRadioButton that the other parts share: the
/// backing fields of the state properties, the event handlers wired in the constructor and the
/// one-line drawing helpers of the paint handler.
/// </summary>
public partial class GImageRadioButton : RadioButton
{
    private Image downImage, downImageChecked, hoverImage, hoverImageChecked, normalImage, normalImageChecked;
    private Color hoverBackColor, hoverCheckedBackColor, hoverForeColor, mouseDownBackColor, mouseDownForeColor, normalBackColor, normalForeColor, radioButtonBackColor, radioButtonColor;
    private bool pressOffset;
    private int textImageSpace;

    /// <summary>
    /// Only GetMouseOverBackColor reads this, so a new value reaches FlatAppearance on the next
    /// UpdateFlatAppearance run, not when it is assigned.
    /// </summary>
    private Color MouseOverBackColor
    {
        get { return _currMouseOverColor; }
        set { _currMouseOverColor = value; }
    }

    private void SetMouseOverBackColor(Color color) => MouseOverBackColor = color;

    /// <summary>
    /// These three are read by UpdateFlatAppearance, and only while Appearance is Button and the
    /// control is enabled; otherwise FlatStyle goes back to Standard and they are ignored.
    /// </summary>
    private Color GetMouseOverBackColor() => MouseOverBackColor;
    private Color GetMouseDownBackColor() => MouseDownBackColor;
    private Color GetCheckedBackColor() => CheckedBackColor;
    private Color GetNormalFillColor() => RadioButtonColor;
    private Color GetCheckedFillColor() => CheckedColor;
    private Color GetForeFillColor() => ForeColor;

    /// <summary>The maker's recolouring of vector state images; bitmap images are shown as they are.</summary>
    private static class GraphProvider
    {
        internal static void SetColor(object image, Color color) { }
        internal static void SetTextColor(object image, Color color) { }
    }

    // Handlers wired in the constructor.
    private void TextOrPaddingChangedHandler(object sender, EventArgs e) => UpdateBackgroundImages(sender, e);
    /// <summary>
    /// Size and text or padding changes share one rebuild, because each changes the padded
    /// rectangle the state bitmaps are sized to; a 100x30 client with Padding 5 gives 90x20
    /// bitmaps.
    /// </summary>
    private void SizeChangedHandler(object sender, EventArgs e) => UpdateBackgroundImages(sender, e);
    /// <summary>
    /// Evaluated on every read, so each access calls CreateCheckedChangedHandler again and yields a
    /// delegate built around UpdateFlatAppearance.
    /// </summary>
    private EventHandler CheckedChangedHandler => CreateCheckedChangedHandler(UpdateFlatAppearance);
    private void FontChangedHandler(object sender, EventArgs e) => Invalidate();
    private void MouseMoveHandler(object sender, MouseEventArgs e) => HandleMouseEnter(sender, e);
    private void MouseUpHandler(object sender, MouseEventArgs e) => HandleMouseUp(sender, e);
    private void MouseLeaveHandler(object sender, EventArgs e) => HandleMouseLeave(sender, e);
    private void LeaveHandler(object sender, EventArgs e) => RaiseMouseUpAtCursor(sender, e);
    private void PaintHandler(object sender, PaintEventArgs e) => GImageRadioButton_Paint(sender, e);

    // Layout and colour helpers of the paint handler.
    private void LayoutRectangles(out Rectangle imageRect, out Rectangle textRect) => GetLayoutRectangles(out imageRect, out textRect);
    /// <summary>
    /// textRect is passed by ref, so the caller's value goes in and the helper may replace it,
    /// while imageRect is always written.
    /// </summary>
    private void LayoutRectanglesF(out RectangleF imageRect, ref RectangleF textRect) => GetLayoutRectanglesV2(out imageRect, ref textRect);
    /// <summary>
    /// Adds each offset to its channel and clamps to 0..255; an R of 250 with red +20 gives 255.
    /// </summary>
    private Color AdjustedColor(Color color, int alpha, int red, int green, int blue) => AdjustColor(color, alpha, red, green, blue);
    /// <summary>
    /// The format has NoWrap and NoClip, adds right-to-left when asked, and keeps Near/Near for any
    /// alignment outside the nine listed.
    /// </summary>
    private static StringFormat NewStringFormat(ContentAlignment alignment, bool rightToLeft) => CreateStringFormat(alignment, rightToLeft);
    private static Color WithAlpha(int alpha, Color color) => Color.FromArgb(alpha, color);
    private static bool IsEnabled(Control c) => c.Enabled;
    private static Color ForeColorOf(Control c) => c.ForeColor;
    private static Color GrayTextColor() => SystemColors.GrayText;
    private static RightToLeft RightToLeftOf(Control c) => c.RightToLeft;
    private static string TextOf(Control c) => c.Text;
    private static Font FontOf(Control c) => c.Font;
    /// <summary>
    /// Uses the implicit Point to PointF conversion, so the coordinates are unchanged.
    /// </summary>
    private static PointF ToPointF(Point p) => p;
    private static PointF SamePointF(PointF p) => p;

    // Graphics calls of the paint handler.
    private void InvokePaintBackgroundOf(Control c, PaintEventArgs e) => InvokePaintBackground(c, e);
    private static Graphics GraphicsOf(PaintEventArgs e) => e.Graphics;
    private static void SetSmoothingMode(Graphics g, SmoothingMode mode) => g.SmoothingMode = mode;
    private static void SetTextRenderingHint(Graphics g, TextRenderingHint hint) => g.TextRenderingHint = hint;
    private static void SetPixelOffsetMode(Graphics g, PixelOffsetMode mode) => g.PixelOffsetMode = mode;
    private static SizeF MeasureText(Graphics g, string text, Font font) => g.MeasureString(text, font);
    /// <summary>
    /// Any object that is not an Image, null included, is skipped without drawing.
    /// </summary>
    private static void DrawImageAt(Graphics g, object image, PointF point) { if (image is Image i) g.DrawImage(i, point); }
    private static void DrawText(Graphics g, string text, Font font, Brush brush, RectangleF rect, StringFormat format) => g.DrawString(text, font, brush, rect, format);
    /// <summary>
    /// The pen is disposed after the line is drawn, so callers must pass a pen they will not use
    /// again.
    /// </summary>
    private static void DrawLineAndDisposePen(Graphics g, Pen pen, Point p1, Point p2) { using (pen) g.DrawLine(pen, p1, p2); }
    private static void FillEllipse(Graphics g, Brush brush, Rectangle rect) => g.FillEllipse(brush, rect);
    private static void DrawEllipse(Graphics g, Pen pen, Rectangle rect) => g.DrawEllipse(pen, rect);
    private static void AddEllipse(GraphicsPath path, Rectangle rect) => path.AddEllipse(rect);
    private static void SetCenterColor(PathGradientBrush brush, Color color) => brush.CenterColor = color;
    private static void SetSurroundColors(PathGradientBrush brush, Color[] colors) => brush.SurroundColors = colors;
    private static void SetBlendPositions(Blend blend, float[] positions) => blend.Positions = positions;
    private static void SetBlendFactors(Blend blend, float[] factors) => blend.Factors = factors;
    private static void SetBlend(PathGradientBrush brush, Blend blend) => brush.Blend = blend;
}
