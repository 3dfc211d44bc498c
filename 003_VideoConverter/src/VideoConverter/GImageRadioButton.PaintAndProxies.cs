/*
 * Paints a custom radio button and provides small static helpers, each wrapping one Windows Forms,
 * GDI+ or delegate member behind object-typed parameters. The paint handler has two paths. In
 * Button appearance it draws the image, the text and whichever of the four border lines
 * BorderSides selects, then returns. Otherwise it lays out a circle and a text area, picks colors
 * from Enabled and ControlState, and draws the fill, highlight ring, gradient check dot, outline
 * and text in that order, so later layers cover earlier ones. Each helper casts its object
 * argument to the control type it needs, so an argument of the wrong type throws
 * InvalidCastException.
 */
#pragma warning disable
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CommonUtility;
using Control = System.Windows.Forms.Control;

namespace VideoConverter;

public partial class GImageRadioButton : RadioButton
{
    /// <summary>
    /// Paint handler for the control: it paints the background itself first and sets the rendering
    /// hints before either drawing path runs.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void GImageRadioButton_Paint(object sender, PaintEventArgs args)
    {
        // Both factors are 1, the ratio DefaultRadioButtonWidth sizes the 13-pixel marker with.
        // Every offset, pen width and inflate below is derived from them.
        float scaleX = 1f;
        float scaleY = 1f;
        // The background is painted before anything else so every later shape and string lands on
        // top of it.
        InvokePaintBackgroundOf(this, args);
        Rectangle clientRect = GetClientRectangle(this);
        Graphics graphics = (Graphics)GraphicsOf(args);
        // Anti-aliasing with a half-pixel offset keeps the ellipse edges smooth, and ClearType
        // grid fitting sharpens the text.
        SetSmoothingMode(graphics, SmoothingMode.AntiAlias);
        SetTextRenderingHint(graphics, TextRenderingHint.ClearTypeGridFit);
        SetPixelOffsetMode(graphics, PixelOffsetMode.Half);

        if (GetAppearance(this) == Appearance.Button)
        {
            // The text rectangle starts at the origin with only its measured size;
            // LayoutRectanglesF takes it by ref and fills imageBounds, so both positions come from
            // that layout call.
            RectangleF textRect = new RectangleF(ToPointF(Point.Empty), MeasureText(graphics, TextOf(this), FontOf(this)));
            RectangleF imageBounds;
            LayoutRectanglesF(out imageBounds, ref textRect);
            // With no image, only the text and borders are drawn.
            if (GetImage(this) != null)
            {
                DrawImageAt(graphics, GetImage(this), SamePointF(imageBounds.Location));
            }

            // A disabled control draws its text in the gray text color instead of ForeColor.
            Color buttonTextColor = IsEnabled(this) ? ForeColorOf(this) : GrayTextColor();
            using (SolidBrush buttonTextBrush = new SolidBrush(buttonTextColor))
            using (StringFormat buttonFormat = NewStringFormat(TextAlign, RightToLeftOf(this) == RightToLeft.Yes))
            {
                DrawText(graphics, TextOf(this), FontOf(this), buttonTextBrush, textRect, buttonFormat);
            }

            Color borderColor;
            // Each side is tested on its own, and an empty BorderColor suppresses every line. For
            // example, Left|Bottom draws column 0 from the top down to row Bottom-1, then row
            // Bottom-1 across to Right-1; the -1 keeps the line on the last visible pixel. The
            // checked blocks make these subtractions throw on overflow rather than wrap.
            if ((BorderSides & AnchorStyles.Left) == AnchorStyles.Left)
            {
                borderColor = BorderColor;
                if (!borderColor.IsEmpty)
                {
                    DrawLineAndDisposePen(graphics, new Pen(BorderColor), new Point(0, 0), new Point(0, checked(clientRect.Bottom - 1)));
                }
            }
            if ((BorderSides & AnchorStyles.Right) == AnchorStyles.Right)
            {
                borderColor = BorderColor;
                if (!borderColor.IsEmpty)
                {
                    checked
                    {
                        DrawLineAndDisposePen(graphics, new Pen(BorderColor), new Point(clientRect.Right - 1, 0), new Point(clientRect.Right - 1, clientRect.Bottom - 1));
                    }
                }
            }
            if ((BorderSides & AnchorStyles.Top) == AnchorStyles.Top)
            {
                borderColor = BorderColor;
                if (!borderColor.IsEmpty)
                {
                    DrawLineAndDisposePen(graphics, new Pen(BorderColor), new Point(0, 0), new Point(checked(clientRect.Right - 1), 0));
                }
            }
            if ((BorderSides & AnchorStyles.Bottom) == AnchorStyles.Bottom)
            {
                borderColor = BorderColor;
                if (!borderColor.IsEmpty)
                {
                    checked
                    {
                        DrawLineAndDisposePen(graphics, new Pen(BorderColor), new Point(0, clientRect.Bottom - 1), new Point(clientRect.Right - 1, clientRect.Bottom - 1));
                    }
                }
            }
            // Button appearance stops here, so the circle marker below is never drawn for it.
            return;
        }

        Rectangle circleBounds;
        Rectangle textBounds;
        // Both scale factors are 1, so ToInt32 yields 1 and 2: the circle moves one pixel right
        // and the text two pixels right of where the layout placed them.
        LayoutRectangles(out circleBounds, out textBounds);
        circleBounds.Offset(ToInt32(scaleX), 0);
        textBounds.Offset(ToInt32(2f * scaleX), 0);

        bool drawHighlight = false;
        Color outlineColor;
        Color highlightColor;
        Color checkColor;
        // When enabled, Hover passes the offsets 35, 24 and 9 to AdjustedColor for the check
        // color. Pressed passes the negated offsets, plus a smaller -13, -8, -3 for the highlight
        // ring. Any other state uses RadioButtonColor for both outline and check.
        if (IsEnabled(this))
        {
            ControlState state = this.ControlState;
            if (state == VideoConverter.ControlState.Hover)
            {
                outlineColor = RadioButtonColor;
                highlightColor = RadioButtonColor;
                checkColor = AdjustedColor(RadioButtonColor, 0, 35, 24, 9);
                drawHighlight = true;
            }
            else if (state == VideoConverter.ControlState.Pressed)
            {
                outlineColor = RadioButtonColor;
                highlightColor = AdjustedColor(RadioButtonColor, 0, -13, -8, -3);
                checkColor = AdjustedColor(RadioButtonColor, 0, -35, -24, -9);
                drawHighlight = true;
            }
            else
            {
                outlineColor = RadioButtonColor;
                // Color.Empty is never drawn, because drawHighlight stays false in this branch.
                highlightColor = Color.Empty;
                checkColor = RadioButtonColor;
            }
        }
        else
        {
            // When disabled, outline and highlight use RadioButtonColor and the check uses
            // CheckedColor, each passed to WithAlpha with 100; drawHighlight stays false, so no
            // ring is drawn.
            outlineColor = WithAlpha(100, RadioButtonColor);
            highlightColor = WithAlpha(100, RadioButtonColor);
            checkColor = WithAlpha(100, CheckedColor);
        }

        // The circle is filled with RadioButtonBackColor first, so the ring, dot and outline drawn
        // next stay visible.
        using (SolidBrush backBrush = new SolidBrush(RadioButtonBackColor))
        {
            FillEllipse(graphics, backBrush, circleBounds);
        }

        if (drawHighlight)
        {
            // The ring pen is two pixels wide and centered on the circle's edge, so it reaches one
            // pixel inside and one outside.
            using (Pen highlightPen = new Pen(highlightColor, 2f * scaleX))
            {
                DrawEllipse(graphics, highlightPen, circleBounds);
            }
        }

        // An unchecked button skips the dot entirely.
        if (IsChecked(this))
        {
            Rectangle checkBounds = circleBounds;
            // Inflating by -3 on each axis shrinks each side by 3, so a 13 by 13 circle gives a 7
            // by 7 dot starting 3 pixels in.
            checkBounds.Inflate(ToInt32(-3f * scaleX), ToInt32(-3f * scaleY));
            using (GraphicsPath checkPath = new GraphicsPath())
            {
                AddEllipse(checkPath, checkBounds);
                // The gradient runs from checkColor at the center to checkColor passed through
                // WithAlpha with 127 at the rim. For a path gradient, blend position 0 is the
                // boundary and 1 the center, and each factor is the share of the center color. So
                // the color is all rim at the edge, 60 percent center at 40 percent of the way in,
                // and all center at the middle.
                PathGradientBrush checkBrush = new PathGradientBrush(checkPath);
                SetCenterColor(checkBrush, checkColor);
                SetSurroundColors(checkBrush, new Color[] { WithAlpha(127, checkColor) });
                Blend blend = new Blend();
                SetBlendPositions(blend, new float[] { 0f, 0.4f, 1f });
                SetBlendFactors(blend, new float[] { 0f, 0.6f, 1f });
                SetBlend(checkBrush, blend);
                // The brush is created outside this using block, which still disposes it after the
                // fill; the outer using disposes the path.
                using (checkBrush)
                {
                    FillEllipse(graphics, checkBrush, checkBounds);
                }
            }
        }

        // The one-pixel outline is drawn after the dot so the dot never covers the circle's edge.
        using (Pen outlinePen = new Pen(outlineColor, scaleX))
        {
            DrawEllipse(graphics, outlinePen, circleBounds);
        }

        // Uses the same enabled and gray rule as Button appearance; the text is drawn last, inside
        // the shifted textBounds.
        Color textColor = IsEnabled(this) ? ForeColorOf(this) : GrayTextColor();
        using (SolidBrush textBrush = new SolidBrush(textColor))
        using (StringFormat format = NewStringFormat(TextAlign, RightToLeftOf(this) == RightToLeft.Yes))
        {
            DrawText(graphics, TextOf(this), FontOf(this), textBrush, ToRectangleF(textBounds), format);
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object CombineDelegates(object a, object e)
    {
        // Delegate.Combine returns the other delegate when one argument is null, so adding to an
        // empty handler list just yields the new handler.
        return Delegate.Combine((Delegate?)a, (Delegate?)e);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool ReturnTrue()
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool ReturnFalse()
    {
        return false;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object RemoveDelegate(object a, object e)
    {
        // Delegate.Remove removes the last matching occurrence and returns null once the list
        // becomes empty.
        return Delegate.Remove((Delegate?)a, (Delegate?)e);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void InvalidateControl(object a)
    {
        ((Control)a).Invalidate();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetHandCursor()
    {
        return Cursors.Hand;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int ToInt32(float a)
    {
        // Convert.ToInt32 rounds to the nearest integer with ties to even, so 2.5 gives 2 and 3.5
        // gives 4, unlike a cast, which truncates; values outside the int range throw
        // OverflowException.
        return Convert.ToInt32(a);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool IsHandleCreatedOf(object a)
    {
        return ((Control)a).IsHandleCreated;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool IsDisposingOf(object a)
    {
        return ((Control)a).Disposing;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool IsDisposedOf(object a)
    {
        return ((Control)a).IsDisposed;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Point GetMousePosition()
    {
        // Control.MousePosition is in screen coordinates, not client coordinates, so a caller
        // comparing it with the control's bounds must convert it first.
        return Control.MousePosition;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static MouseButtons GetMouseButtons()
    {
        // Reports the mouse buttons held at the moment of the call, independent of any event
        // arguments.
        return Control.MouseButtons;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Appearance GetAppearance(object a)
    {
        return ((RadioButton)a).Appearance;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool IsChecked(object a)
    {
        return ((RadioButton)a).Checked;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetBackgroundImage(object a, object e)
    {
        ((Control)a).BackgroundImage = (Image?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetImage(object a, object e)
    {
        ((ButtonBase)a).Image = (Image?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetForeColor(object a, Color e)
    {
        ((Control)a).ForeColor = e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void InvokeEventHandler(object a, object e, object g)
    {
        ((EventHandler?)a)(e, (EventArgs?)g);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static ContentAlignment GetBaseTextAlign(object a)
    {
        return ((RadioButton)a).TextAlign;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetBaseTextAlign(object a, ContentAlignment e)
    {
        ((RadioButton)a).TextAlign = e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void InitializeRuntime()
    {
        K8Mm4Y4rW64B2np3XQj.CrH84N4xB2LTrpjNZvf.mvbcSwIzxmZfa();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Color ColorFromRgb(int a, int e, int g)
    {
        return Color.FromArgb(a, e, g);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Color GetWhite()
    {
        return Color.White;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Color GetTransparent()
    {
        return Color.Transparent;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Color GetControlDarkDark()
    {
        return SystemColors.ControlDarkDark;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Color GetControlLightLight()
    {
        return SystemColors.ControlLightLight;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetAutoSize(object a, bool e)
    {
        ((ButtonBase)a).AutoSize = e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetDefaultFont()
    {
        // Returns the shared Font12 instance from CommonUtility's Fonts, not a new font.
        return Fonts.Font12;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetFont(object a, object e)
    {
        ((Control)a).Font = (Font?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetResizeRedraw(object a, bool e)
    {
        ((GImageRadioButton)a).ResizeRedraw = e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetDoubleBuffered(object a, bool e)
    {
        ((GImageRadioButton)a).DoubleBuffered = e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetControlStyle(object a, ControlStyles e, bool g)
    {
        ((GImageRadioButton)a).SetStyle(e, g);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetPadding(object a, Padding e)
    {
        ((Control)a).Padding = e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetMargin(object a, Padding e)
    {
        ((Control)a).Margin = e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetBackColor(object a, Color e)
    {
        ((ButtonBase)a).BackColor = e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Color GetControlText()
    {
        return SystemColors.ControlText;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetControlForeColor(object a, Color e)
    {
        ((Control)a).ForeColor = e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetBackgroundImageLayout(object a, ImageLayout e)
    {
        ((Control)a).BackgroundImageLayout = e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetTextImageRelation(object a, TextImageRelation e)
    {
        ((ButtonBase)a).TextImageRelation = e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void AddAppearanceChanged(object a, object e)
    {
        ((RadioButton)a).AppearanceChanged += (EventHandler?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void AddHandleCreated(object a, object e)
    {
        ((Control)a).HandleCreated += (EventHandler?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void AddMouseEnter(object a, object e)
    {
        ((Control)a).MouseEnter += (EventHandler?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void AddMouseLeave(object a, object e)
    {
        ((Control)a).MouseLeave += (EventHandler?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void AddMouseDown(object a, object e)
    {
        ((Control)a).MouseDown += (MouseEventHandler?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void AddMouseUp(object a, object e)
    {
        ((Control)a).MouseUp += (MouseEventHandler?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void AddCheckedChanged(object a, object e)
    {
        ((RadioButton)a).CheckedChanged += (EventHandler?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void AddEnabledChanged(object a, object e)
    {
        ((Control)a).EnabledChanged += (EventHandler?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void AddSizeChanged(object a, object e)
    {
        ((Control)a).SizeChanged += (EventHandler?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void AddPaint(object a, object e)
    {
        ((Control)a).Paint += (PaintEventHandler?)e;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static RectangleF ToRectangleF(Rectangle a)
    {
        // The implicit Rectangle to RectangleF conversion is exact, since int coordinates fit in
        // float at control sizes.
        return a;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Rectangle GetClientRectangle(object a)
    {
        return ((Control)a).ClientRectangle;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Padding GetPadding(object a)
    {
        return ((Control)a).Padding;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static Rectangle RectangleFromLtrb(int a, int e, int g, int h)
    {
        // FromLTRB takes edges, not a size: (2, 3, 10, 8) gives X 2, Y 3, width 8, height 5.
        return Rectangle.FromLTRB(a, e, g, h);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetImage(object a)
    {
        // May return null; the Button path of the paint handler checks for that before drawing.
        return ((ButtonBase)a).Image;
    }
}
