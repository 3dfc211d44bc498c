/*
 * A WinForms button that paints itself. It draws a filled outline, an optional state image and a
 * centred caption, with colours chosen by a ColorStyle and by whether the pointer is over or
 * pressing the button. OnPaint calls DrawBackground, DrawImage and DrawText in that order, and
 * each asks the GetBackColor, GetBorderColor or GetForeColor helper for its colour.
 * Color.Transparent acts throughout as the signal to skip a layer. When AutoWidth is set,
 * UpdateWidth measures the caption with the same font and padding the painters use and resizes the
 * control to fit.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows.Forms;
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter;

[DefaultEvent("Click")]
[ToolboxItem(true)]
[DesignerGenerated]
public class RoundButton : RoundControl, IButtonControl
{
	/// <summary>
	/// The palettes for the button. SummerVibes has no case in any colour helper, so it falls to
	/// the default branch and looks the same as HollowedGray.
	/// </summary>
	public enum ButtonColorStyle
	{
		HollowedBlue,
		HollowedGray,
		SolidBlue,
		HollowedCancel,
		SolidGreen,
		SolidLightBlue,
		SolidOrange,
		SummerWinds,
		SummerVibes,
		SBlack
	}

	private IContainer components;

	/// <summary>
	/// The smallest width UpdateWidth will set on its own; the static constructor sets it to 94
	/// pixels.
	/// </summary>
	private static readonly int MIN_WIDTH;

	private readonly StringFormat textFormat;

	private int m_HPadding;

	private bool m_AutoWidth;

	private string m_TextStr;

	/// <summary>
	/// The size the state image is drawn at. DrawImage draws nothing if either side is zero or
	/// less. DrawText and UpdateWidth still reserve its width whenever an image exists for the
	/// current state.
	/// </summary>
	private Size ImageSizez;

	/// <summary>
	/// The horizontal gap between the image and the caption, used by both DrawText and UpdateWidth.
	/// </summary>
	private int m_ImageTextSpacing;

	private bool m_IsDefault;

	private DialogResult dialog_result;

	/// <summary>
	/// The backing delegate for RegionClick, read without a lock by OnMouseClick.
	/// </summary>
	private EventHandler RegionClickEventHandler;

	private bool m_FontCustom;

	private Image ImageN;

	private Image ImageHoverr;

	private Image ImageDownn;

	private ButtonColorStyle m_ColorStyle;

	public event EventHandler RegionClick
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		add
		{
			// Lock-free subscribe: the combined delegate is stored only if the field still holds
			// the value read. If another thread changed it in between, the loop retries with the
			// newer value.
			EventHandler current = RegionClickEventHandler;
			EventHandler comparand;
			do
			{
				comparand = current;
				EventHandler combined = (EventHandler)Delegate.Combine(comparand, value);
				current = Interlocked.CompareExchange(ref RegionClickEventHandler, combined, comparand);
			}
			while ((object)current != comparand);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		remove
		{
			// Same compare-and-swap loop as add, so concurrent removals and additions are not
			// lost.
			EventHandler current = RegionClickEventHandler;
			EventHandler comparand;
			do
			{
				comparand = current;
				EventHandler removed = (EventHandler)Delegate.Remove(comparand, value);
				current = Interlocked.CompareExchange(ref RegionClickEventHandler, removed, comparand);
			}
			while ((object)current != comparand);
		}
	}

	public bool FontCustom
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return m_FontCustom;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			m_FontCustom = value;
		}
	}

	public Image ImageNormal
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return ImageN;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			ImageN = value;
		}
	}

	public Image ImageHover
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return ImageHoverr;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			ImageHoverr = value;
		}
	}

	public Image ImageDown
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return ImageDownn;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			ImageDownn = value;
		}
	}

	[DefaultValue(true)]
	public bool AutoWidth
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return m_AutoWidth;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			// The width is recomputed when the flag changes in either direction. Turning it off
			// still resizes once, to the current content.
			if (m_AutoWidth == value)
			{
				return;
			}
			m_AutoWidth = value;
			UpdateWidth(0, 0);
			Invalidate();
		}
	}

	[DefaultValue(ButtonColorStyle.HollowedGray)]
	public ButtonColorStyle ColorStyle
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return m_ColorStyle;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			m_ColorStyle = value;
		}
	}

	public DialogResult DialogResult
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return dialog_result;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			// Values outside the DialogResult enum are silently ignored, and the previous result
			// is kept.
			if (Enum.IsDefined(typeof(DialogResult), value))
			{
				dialog_result = value;
			}
		}
	}

	public int HPadding
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return m_HPadding;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			if (m_HPadding != value)
			{
				m_HPadding = value;
				Invalidate();
			}
		}
	}

	protected Image Image
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			// Pressed takes priority over hover. Each state returns only its own image, so a state
			// whose image is unset yields null even if the others are set.
			if (MouseDownRegion)
			{
				return ImageDown;
			}
			if (MouseInRegion)
			{
				return ImageHover;
			}
			return ImageNormal;
		}
	}

	public Size ImageSize
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return ImageSizez;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			if (ImageSizez != value)
			{
				ImageSizez = value;
				Invalidate();
			}
		}
	}

	protected int ImageTextSpacing
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return m_ImageTextSpacing;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			m_ImageTextSpacing = value;
		}
	}

	protected StringFormat TextFormat
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return textFormat;
		}
	}

	[Browsable(true)]
	[EditorBrowsable(EditorBrowsableState.Always)]
	public string TextStr
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return m_TextStr;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			// VB string comparison treats null and "" as equal, so switching between them is a
			// no-op and triggers no resize or repaint.
			if (Operators.CompareString(m_TextStr, value, false) == 0)
			{
				return;
			}
			m_TextStr = value;
			// Before the window handle exists, the new caption is only stored. The width is not
			// recomputed until AutoWidth or a later caption change calls UpdateWidth.
			if (IsHandleCreated)
			{
				if (AutoWidth)
				{
					UpdateWidth(0, 0);
				}
				Invalidate();
			}
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	static RoundButton()
	{
		MIN_WIDTH = 94;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	[DebuggerNonUserCode]
	protected override void Dispose(bool disposing)
	{
		// components is never assigned here, so the null check keeps disposal from failing.
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	public RoundButton()
	{
		// The caption is centred in its box (the client area, or what the image leaves of it).
		textFormat = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };
		// The defaults the designers leave out (see the DefaultValue attributes).
		m_AutoWidth = true;
		m_ColorStyle = ButtonColorStyle.HollowedGray;
		InitializeComponent();
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	[DebuggerStepThrough]
	private void InitializeComponent()
	{
		SuspendLayout();
		AutoScaleDimensions = new SizeF(96f, 96f);
		BackColor = Color.Transparent;
		Name = (string)lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(2048);
		ResumeLayout(false);
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	protected virtual void DrawBackground(Graphics graphics)
	{
		// With no outline path there is nothing to fill or stroke, so the whole background step is
		// skipped.
		if (OutLine == null)
		{
			return;
		}
		Color color = GetBackColor();
		if (color != Color.Transparent)
		{
			// The fill is drawn first and the border stroked over it, so the border stays visible
			// on solid styles.
			using (Region region = new Region(OutLine))
			{
				using (Brush brush = new SolidBrush(color))
				{
					graphics.FillRegion(brush, region);
				}
			}
		}
		Color color2 = GetBorderColor();
		if (color2 != Color.Transparent)
		{
			using (Pen pen = new Pen(color2))
			{
				graphics.DrawPath(pen, OutLine);
			}
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	protected virtual void DrawImage(Graphics graphics)
	{
		if (Image == null)
		{
			return;
		}
		// The image sits HPadding from the left edge and is centred vertically. For example, a
		// client height of 40 and an image height of 24 give y = (40 - 24) / 2 = 8.
		Size imageSize = ImageSize;
		if (imageSize.Width <= 0 || imageSize.Height <= 0)
		{
			return;
		}
		Rectangle clientRectangle = ClientRectangle;
		int x = checked(clientRectangle.Left + HPadding);
		int y = checked(clientRectangle.Top + (clientRectangle.Height - imageSize.Height) / 2);
		Rectangle val = new Rectangle(x, y, imageSize.Width, imageSize.Height);
		graphics.DrawImage(Image, val);
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	protected virtual void DrawText(Graphics graphics)
	{
		if (string.IsNullOrEmpty(TextStr))
		{
			return;
		}
		Rectangle val = ClientRectangle;
		// The caption box starts after the padding, image and gap, and keeps HPadding on the
		// right. For example, a width of 200, padding of 10, image of 24 and gap of 6 give X = 40
		// and Width = 150. Because Image depends on state, the text can shift when a state lacks
		// an image.
		if (Image != null)
		{
			val.X = checked(val.X + HPadding + ImageSize.Width + ImageTextSpacing);
			val.Width = checked(ClientRectangle.Width - val.X - HPadding);
		}
		Color color = GetForeColor();
		if (color == Color.Transparent)
		{
			return;
		}
		using (Brush brush = new SolidBrush(color))
		{
			// The control's own Font is used only when FontCustom is set; otherwise a shared
			// 14-size font from CommonUtility is used.
			Font font = FontCustom ? Font : CommonUtility.Fonts.Font14;
			graphics.DrawString(TextStr, font, brush, val, TextFormat);
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private Color GetBackColor()
	{
		// Every case tests MouseDownRegion before MouseInRegion, so a press overrides hover. The
		// hollowed styles return Transparent at rest, which makes DrawBackground skip the fill.
		switch (ColorStyle)
		{
		case ButtonColorStyle.HollowedBlue:
			if (MouseDownRegion)
			{
				return Color.FromArgb(13, 118, 216);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(34, 171, 255);
			}
			return Color.Transparent;
		case ButtonColorStyle.HollowedGray:
			if (MouseDownRegion)
			{
				return Color.FromArgb(61, 142, 221);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(65, 151, 235);
			}
			return Color.Transparent;
		case ButtonColorStyle.SolidBlue:
			if (MouseDownRegion)
			{
				return Color.FromArgb(61, 142, 221);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(65, 151, 235);
			}
			return Color.FromArgb(9, 168, 239);
		case ButtonColorStyle.HollowedCancel:
			if (MouseDownRegion)
			{
				return Color.FromArgb(31, 31, 31);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(51, 51, 51);
			}
			return Color.White;
		case ButtonColorStyle.SolidGreen:
			if (MouseDownRegion)
			{
				return Color.FromArgb(31, 142, 25);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(29, 163, 26);
			}
			return Color.FromArgb(34, 190, 30);
		case ButtonColorStyle.SolidLightBlue:
			if (MouseDownRegion)
			{
				return Color.FromArgb(13, 118, 216);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(32, 141, 242);
			}
			return Color.FromArgb(34, 171, 255);
		case ButtonColorStyle.SolidOrange:
			if (MouseDownRegion)
			{
				return Color.FromArgb(240, 79, 47);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(240, 106, 47);
			}
			return Color.FromArgb(240, 142, 47);
		case ButtonColorStyle.SummerWinds:
			if (MouseDownRegion)
			{
				// SummerWinds takes its colours from the ThemeColor helpers rather than fixed
				// values, giving A when pressed, C on hover and B at rest.
				return ThemeColorA();
			}
			if (MouseInRegion)
			{
				return ThemeColorC();
			}
			return ThemeColorB();
		case ButtonColorStyle.SBlack:
			if (MouseDownRegion)
			{
				return Color.FromArgb(47, 43, 44);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(47, 43, 44);
			}
			return Color.FromArgb(61, 57, 58);
		default:
			if (MouseDownRegion)
			{
				return Color.FromArgb(61, 142, 221);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(65, 151, 235);
			}
			return Color.Transparent;
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private Color GetBorderColor()
	{
		// Border colours mirror the background per style. HollowedBlue keeps the same border at
		// rest and on hover, HollowedCancel changes only when pressed, and SBlack never changes.
		switch (ColorStyle)
		{
		case ButtonColorStyle.HollowedBlue:
			if (MouseDownRegion)
			{
				return Color.FromArgb(13, 118, 216);
			}
			return Color.FromArgb(34, 171, 255);
		case ButtonColorStyle.HollowedGray:
			if (MouseDownRegion)
			{
				return Color.FromArgb(61, 142, 221);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(65, 151, 235);
			}
			return Color.FromArgb(214, 221, 229);
		case ButtonColorStyle.SolidBlue:
			if (MouseDownRegion)
			{
				return Color.FromArgb(61, 142, 221);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(65, 151, 235);
			}
			return Color.FromArgb(9, 168, 239);
		case ButtonColorStyle.HollowedCancel:
			if (MouseDownRegion)
			{
				return Color.FromArgb(85, 102, 118);
			}
			return Color.FromArgb(170, 170, 170);
		case ButtonColorStyle.SolidGreen:
			if (MouseDownRegion)
			{
				return Color.FromArgb(31, 142, 25);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(29, 163, 26);
			}
			return Color.FromArgb(34, 190, 30);
		case ButtonColorStyle.SolidLightBlue:
			if (MouseDownRegion)
			{
				return Color.FromArgb(13, 118, 216);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(32, 141, 242);
			}
			return Color.FromArgb(34, 171, 255);
		case ButtonColorStyle.SolidOrange:
			if (MouseDownRegion)
			{
				return Color.FromArgb(240, 79, 47);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(240, 106, 47);
			}
			return Color.FromArgb(240, 142, 47);
		case ButtonColorStyle.SummerWinds:
			if (MouseDownRegion)
			{
				return ThemeColorA();
			}
			if (MouseInRegion)
			{
				return ThemeColorC();
			}
			return ThemeColorB();
		case ButtonColorStyle.SBlack:
			return Color.FromArgb(70, 66, 67);
		default:
			if (MouseDownRegion)
			{
				return Color.FromArgb(61, 142, 221);
			}
			if (MouseInRegion)
			{
				return Color.FromArgb(65, 151, 235);
			}
			return Color.FromArgb(214, 221, 229);
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private Color GetForeColor()
	{
		switch (ColorStyle)
		{
		// Solid styles always have white text. Hollowed styles turn white once they gain a
		// coloured fill, so the text stays readable against it.
		case ButtonColorStyle.SolidBlue:
		case ButtonColorStyle.SolidGreen:
		case ButtonColorStyle.SolidLightBlue:
		case ButtonColorStyle.SolidOrange:
			return Color.White;
		case ButtonColorStyle.HollowedBlue:
			if (MouseDownRegion || MouseInRegion)
			{
				return Color.White;
			}
			return Color.FromArgb(34, 171, 255);
		case ButtonColorStyle.HollowedGray:
			if (MouseInRegion || MouseDownRegion)
			{
				return Color.White;
			}
			return Color.FromArgb(85, 102, 118);
		case ButtonColorStyle.HollowedCancel:
			if (MouseDownRegion)
			{
				return Color.White;
			}
			return Color.FromArgb(85, 102, 118);
		case ButtonColorStyle.SummerWinds:
			if (MouseDownRegion)
			{
				return Color.FromArgb(51, 51, 51);
			}
			return Color.Black;
		// SBlack uses the themed colour B for its caption only on hover.
		case ButtonColorStyle.SBlack:
			if (MouseDownRegion)
			{
				return Color.FromArgb(177, 177, 177);
			}
			if (MouseInRegion)
			{
				return ThemeColorB();
			}
			return Color.FromArgb(204, 204, 204);
		default:
			if (MouseInRegion || MouseDownRegion)
			{
				return Color.White;
			}
			return Color.FromArgb(85, 102, 118);
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void NotifyDefault(bool value)
	{
		// Records the default-button flag passed in through IButtonControl; nothing in this class
		// reads it back.
		if (m_IsDefault != value)
		{
			m_IsDefault = value;
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	protected override void OnMouseClick(MouseEventArgs e)
	{
		base.OnMouseClick(e);
		// RegionClick fires after the ordinary click handling, and only if the pointer was inside
		// the region. The handler is copied to a local first, so a concurrent unsubscribe cannot
		// leave a null to invoke.
		if (MouseInRegion)
		{
			EventHandler regionClickEventHandler = RegionClickEventHandler;
			if (regionClickEventHandler != null)
			{
				regionClickEventHandler(this, EventArgs.Empty);
			}
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	protected override void OnPaint(PaintEventArgs e)
	{
		base.OnPaint(e);
		// Anti-aliasing smooths the outline curves and the image and text edges drawn below.
		e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
		try
		{
			DrawBackground(e.Graphics);
			DrawImage(e.Graphics);
			DrawText(e.Graphics);
		}
		catch (Exception projectError)
		{
			// A failing draw step is recorded and then cleared through the VB runtime. Painting
			// continues so the disabled mask is still applied, but any layers after the failing
			// step are skipped for that paint.
			ProjectData.SetProjectError(projectError);
			ProjectData.ClearProjectError();
		}
		if (!Enabled)
		{
			// The mask is drawn last, over all layers, so a disabled button is shaded whatever its
			// style.
			e.Graphics.FillRectangle((Brush)ShowDisableMask.DisabledMaskBrush, ClientRectangle);
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void PerformClick()
	{
		// Click is raised only when the control can be selected.
		if (CanSelect)
		{
			OnClick(EventArgs.Empty);
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void SetImages(Image imgNormal, Image imgHover, Image imgDown)
	{
		// All three images are replaced together, and passing null clears a state's image. Nothing
		// is repainted here.
		ImageNormal = imgNormal;
		ImageHover = imgHover;
		ImageDown = imgDown;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public virtual void UpdateWidth(int specMinWidth = 0, int specRWidth = 0)
	{
		// Width is built from both paddings plus the image and gap when an image exists, plus the
		// measured caption. For example, padding 10, no image and text 60 wide give 80, which is
		// raised to 94; text 120 wide gives 140, which is kept.
		int num = checked(HPadding * 2);
		if (Image != null)
		{
			num = checked(num + ImageSize.Width);
			num = checked(num + ImageTextSpacing);
		}
		if (!string.IsNullOrEmpty(TextStr))
		{
			using (Graphics graphics = CreateGraphics())
			{
				// Text is measured with the same font DrawText paints with. The 10000 limit keeps
				// the measured text on one line for any realistic caption.
				SizeF size = graphics.MeasureString(TextStr, FontCustom ? Font : CommonUtility.Fonts.Font14, 10000, TextFormat);
				num = checked(num + size.ToSize().Width);
			}
		}
		// A positive specMinWidth replaces MIN_WIDTH as the floor when the content is narrower
		// than MIN_WIDTH. For example, content of 80 with specMinWidth 70 sets the width to 70.
		if (specMinWidth > 0 && num < MIN_WIDTH)
		{
			num = specMinWidth;
		}
		else if (num < MIN_WIDTH)
		{
			num = MIN_WIDTH;
		}
		// A drawable image adds its width once more after the clamp, on top of the width counted
		// above.
		if (Image != null && ImageSize.Width > 0 && ImageSize.Height > 0)
		{
			num = checked(num + ImageSize.Width);
		}
		Width = num;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private static Color ThemeColorA()
	{
		// ThemeColorA, B and C each return whatever colour this external call supplies. They feed
		// the SummerWinds states and the SBlack hover text.
		return kK80rZMDxn2aR7dSlx.DdyhJN7rIuB56D9HJ7.ebXvr3lXiq();
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private static Color ThemeColorB()
	{
		return kK80rZMDxn2aR7dSlx.DdyhJN7rIuB56D9HJ7.DhGvd16XIw();
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private static Color ThemeColorC()
	{
		return kK80rZMDxn2aR7dSlx.DdyhJN7rIuB56D9HJ7.VxnvvjU6mF();
	}
}
