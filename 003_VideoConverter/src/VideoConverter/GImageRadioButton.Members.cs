using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;

namespace VideoConverter;

/// <summary>
/// The members of GImageRadioButton that the other parts use under their obfuscated names: the
/// backing fields of the state properties, the event handlers wired in the constructor and the
/// one-line drawing helpers of the paint handler.
/// </summary>
public partial class GImageRadioButton : RadioButton
{
    private Image jxO8h19FIw, Y5t8N18tb3, MlI8lmPOjB, VYW8ChCJKs, pHr8ivJFJI, uEB8VITkgN;
    private Color l9888Fpyss, DQi8aist4A, Ftb84l8UOW, zhZ8BgZ46F, P5v8Xxe8J2, LNf8DsebcZ, ejE8UmdB1W, yD2Nerc99y, hJHNp20sfQ;
    private bool xe88oKiejm;
    private int MnpNEteyLk;

    private Color MouseOverBackColor
    {
        get { return _currMouseOverColor; }
        set { _currMouseOverColor = value; }
    }

    private void NJ7NJL7scc(Color color) => MouseOverBackColor = color;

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
    private void ga(object sender, EventArgs e) => UpdateBackgroundImages(sender, e);
    private void gb(object sender, EventArgs e) => UpdateBackgroundImages(sender, e);
    private EventHandler gc => CreateCheckedChangedHandler(UpdateFlatAppearance);
    private void gd(object sender, EventArgs e) => Invalidate();
    private void ge(object sender, MouseEventArgs e) => HandleMouseEnter(sender, e);
    private void gf(object sender, MouseEventArgs e) => HandleMouseUp(sender, e);
    private void gg(object sender, EventArgs e) => HandleMouseLeave(sender, e);
    private void gh(object sender, EventArgs e) => RaiseMouseUpAtCursor(sender, e);
    private void gi(object sender, PaintEventArgs e) => GImageRadioButton_Paint(sender, e);

    // Layout and colour helpers of the paint handler.
    private void LIiNLCmXnQ(out Rectangle imageRect, out Rectangle textRect) => GetLayoutRectangles(out imageRect, out textRect);
    private void eUANsjGA2N(out RectangleF imageRect, ref RectangleF textRect) => GetLayoutRectanglesV2(out imageRect, ref textRect);
    private Color CLSNHApkVo(Color color, int alpha, int red, int green, int blue) => AdjustColor(color, alpha, red, green, blue);
    private static StringFormat P5fNnwc4iF(ContentAlignment alignment, bool rightToLeft) => CreateStringFormat(alignment, rightToLeft);
    private static Color u2fhuL7F0rlJ5EZ7igs(int alpha, Color color) => Color.FromArgb(alpha, color);
    private static bool BrVQmJ7nQRgDmYE2Fve(Control c) => c.Enabled;
    private static Color ihvrTA789CUrFXJa4F6(Control c) => c.ForeColor;
    private static Color ksrZi37dV1qN9XwIPEO() => SystemColors.GrayText;
    private static RightToLeft s3Y3DiacoFrsvGwrDrP(Control c) => c.RightToLeft;
    private static string QSbPuEaNlVsG0O5BoQe(Control c) => c.Text;
    private static Font fEAfeW7MamtKCw2bTLa(Control c) => c.Font;
    private static PointF znIUjG7QjMSsvZM23Dw(Point p) => p;
    private static PointF fqaIq37sk8vstUyJ6Qt(PointF p) => p;

    // Graphics calls of the paint handler.
    private void cRHujU7G4ocCHSkt52N(Control c, PaintEventArgs e) => InvokePaintBackground(c, e);
    private static Graphics jFejBt70Ugfi92NWNCh(PaintEventArgs e) => e.Graphics;
    private static void I4RGRWaRqsMCCDq6Px2(Graphics g, SmoothingMode mode) => g.SmoothingMode = mode;
    private static void TfS13Q7CyESGETFDFL0(Graphics g, TextRenderingHint hint) => g.TextRenderingHint = hint;
    private static void i65frqaxegSaq6lCMuW(Graphics g, PixelOffsetMode mode) => g.PixelOffsetMode = mode;
    private static SizeF cUvylw7OSNfKKhoQFPm(Graphics g, string text, Font font) => g.MeasureString(text, font);
    private static void mqWlkV7fauITCFrH88r(Graphics g, object image, PointF point) { if (image is Image i) g.DrawImage(i, point); }
    private static void ojddkv7qScLvKyKeRTx(Graphics g, string text, Font font, Brush brush, RectangleF rect, StringFormat format) => g.DrawString(text, font, brush, rect, format);
    private static void agLG5B7J5UnniqfEkeI(Graphics g, Pen pen, Point p1, Point p2) { using (pen) g.DrawLine(pen, p1, p2); }
    private static void XJh17o7B0adw8dcNCs0(Graphics g, Brush brush, Rectangle rect) => g.FillEllipse(brush, rect);
    private static void CwEAjB7b2tHH33fjirG(Graphics g, Pen pen, Rectangle rect) => g.DrawEllipse(pen, rect);
    private static void tSQ6WP7lHugM7yh3I68(GraphicsPath path, Rectangle rect) => path.AddEllipse(rect);
    private static void e2FSTn71rHcWEjO35vF(PathGradientBrush brush, Color color) => brush.CenterColor = color;
    private static void HeLbGe7ptsC3CmUdiZl(PathGradientBrush brush, Color[] colors) => brush.SurroundColors = colors;
    private static void DeBmgF7SEP426wXG7eL(Blend blend, float[] positions) => blend.Positions = positions;
    private static void cnKwht7cn41mAu5wIuP(Blend blend, float[] factors) => blend.Factors = factors;
    private static void RbkLun7N28VSpHa4Lw8(PathGradientBrush brush, Blend blend) => brush.Blend = blend;
}
