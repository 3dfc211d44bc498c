/*
 * Overrides and helpers for an image-backed radio button: while the control's own `Disabled` flag
 * is set, click and mouse handling is swallowed, and the `AcceptReturn` and `AcceptSpace` flags
 * can block those two keys. `UpdateBackgroundImages` turns each non-empty state colour into a
 * solid bitmap, stores it in the matching `Background*Image` property and picks which one becomes
 * `Image`. `UpdateFlatAppearance` switches between flat and standard styling from `Appearance` and
 * `Enabled`. `AdjustColor` and `CreateStringFormat` are small colour and text-layout helpers.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace VideoConverter;

public partial class GImageRadioButton : RadioButton
{
	/// <summary>
	/// Adds signed offsets to each ARGB channel and clamps the result to 0..255. For example, R=250
	/// with red=+10 gives 255, and red=-300 gives 0.
	/// </summary>
	private Color AdjustColor(Color color, int alpha, int red, int green, int blue)
	{
		alpha = Math.Min(Math.Max(alpha + color.A, 0), 255);
		red = Math.Min(Math.Max(red + color.R, 0), 255);
		green = Math.Min(Math.Max(green + color.G, 0), 255);
		blue = Math.Min(Math.Max(blue + color.B, 0), 255);
		return Color.FromArgb(alpha, red, green, blue);
	}

	public override Size GetPreferredSize(Size proposedSize)
	{
		// Widens the base size by 4 pixels and leaves the height unchanged.
		Size preferredSize = base.GetPreferredSize(proposedSize);
		preferredSize.Width += 4;
		return preferredSize;
	}

	private static StringFormat CreateStringFormat(ContentAlignment alignment, bool rightToLeft)
	{
		// Starts from a copy of the typographic format, so changing it does not alter the shared
		// `GenericTypographic` instance; the caller owns the returned object and should dispose
		// it.
		StringFormat stringFormat = new StringFormat(StringFormat.GenericTypographic);
		stringFormat.FormatFlags = StringFormatFlags.NoWrap | StringFormatFlags.NoClip;
		if (rightToLeft)
		{
			stringFormat.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
		}
		// An alignment outside the nine listed values keeps the copied format's default alignment.
		switch (alignment)
		{
		case ContentAlignment.TopLeft:
			stringFormat.Alignment = StringAlignment.Near;
			stringFormat.LineAlignment = StringAlignment.Near;
			break;
		case ContentAlignment.TopCenter:
			stringFormat.Alignment = StringAlignment.Center;
			stringFormat.LineAlignment = StringAlignment.Near;
			break;
		case ContentAlignment.TopRight:
			stringFormat.Alignment = StringAlignment.Far;
			stringFormat.LineAlignment = StringAlignment.Near;
			break;
		case ContentAlignment.MiddleLeft:
			stringFormat.Alignment = StringAlignment.Near;
			stringFormat.LineAlignment = StringAlignment.Center;
			break;
		case ContentAlignment.MiddleCenter:
			stringFormat.Alignment = StringAlignment.Center;
			stringFormat.LineAlignment = StringAlignment.Center;
			break;
		case ContentAlignment.MiddleRight:
			stringFormat.Alignment = StringAlignment.Far;
			stringFormat.LineAlignment = StringAlignment.Center;
			break;
		case ContentAlignment.BottomLeft:
			stringFormat.Alignment = StringAlignment.Near;
			stringFormat.LineAlignment = StringAlignment.Far;
			break;
		case ContentAlignment.BottomCenter:
			stringFormat.Alignment = StringAlignment.Center;
			stringFormat.LineAlignment = StringAlignment.Far;
			break;
		case ContentAlignment.BottomRight:
			stringFormat.Alignment = StringAlignment.Far;
			stringFormat.LineAlignment = StringAlignment.Far;
			break;
		}
		return stringFormat;
	}

	protected override void OnClick(EventArgs e)
	{
		// `Disabled` is this control's own flag, separate from `Enabled`; skipping the base call
		// means the event is not raised and the base class's click handling does not run.
		if (!Disabled)
		{
			base.OnClick(e);
		}
	}

	protected override void OnMouseDown(MouseEventArgs mevent)
	{
		// The mouse overrides below follow the same pattern, so while disabled the base pressed
		// and hover handling does not run.
		if (!Disabled)
		{
			base.OnMouseDown(mevent);
		}
	}

	protected override void OnMouseEnter(EventArgs e)
	{
		if (!Disabled)
		{
			base.OnMouseEnter(e);
		}
	}

	protected override void OnMouseLeave(EventArgs e)
	{
		if (!Disabled)
		{
			base.OnMouseLeave(e);
		}
	}

	protected override void OnMouseMove(MouseEventArgs mevent)
	{
		if (!Disabled)
		{
			base.OnMouseMove(mevent);
		}
	}

	protected override void OnMouseUp(MouseEventArgs mevent)
	{
		if (!Disabled)
		{
			base.OnMouseUp(mevent);
		}
	}

	protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
	{
		// Returning true marks the key as handled, so it never reaches the base. Only the bare key
		// matches, because a modifier combination such as Shift+Return differs from `Keys.Return`
		// and passes through.
		if (!AcceptReturn && keyData == Keys.Return)
		{
			return true;
		}
		if (!AcceptSpace && keyData == Keys.Space)
		{
			return true;
		}
		return base.ProcessCmdKey(ref msg, keyData);
	}

	public override void ResetCursor()
	{
		Cursor = DefaultCursor;
	}

	protected override void WndProc(ref Message m)
	{
		// The base handler runs first; for message 132 while disabled, its result is then
		// overwritten with -1.
		base.WndProc(ref m);
		if (Disabled && m.Msg == 132)
		{
			m.Result = new IntPtr(-1);
		}
	}

	private void UpdateBackgroundImages(object sender, EventArgs args)
	{
		// The colours and `Padding` are read from this instance, but the images are written to the
		// sender, and the sender must be exactly this type rather than a subclass.
		GImageRadioButton gImageRadioButton = sender as GImageRadioButton;
		if (gImageRadioButton == null)
		{
			return;
		}
		if (sender.GetType() != typeof(GImageRadioButton))
		{
			return;
		}
		Rectangle rectangle = gImageRadioButton.ClientRectangle;
		rectangle = Rectangle.FromLTRB(rectangle.Left + Padding.Left, rectangle.Top + Padding.Top, rectangle.Right - Padding.Right, rectangle.Bottom - Padding.Bottom);
		// If padding leaves no positive area, nothing is built and the control is not invalidated.
		if (rectangle.Width <= 0 || rectangle.Height <= 0)
		{
			return;
		}
		if (!NormalBackColor.IsEmpty)
		{
			using (Bitmap image = new Bitmap(rectangle.Width, rectangle.Height))
			{
				using (Graphics graphics = Graphics.FromImage(image))
				{
					graphics.SmoothingMode = SmoothingMode.AntiAlias;
					graphics.PixelOffsetMode = PixelOffsetMode.Half;
					graphics.FillRectangle(new SolidBrush(NormalBackColor), rectangle);
				}
				// The bitmap is cloned because the `using` block disposes the original; the stored
				// clone outlives it.
				gImageRadioButton.BackgroundNormalImage = image.Clone() as Image;
				gImageRadioButton.Image = gImageRadioButton.BackgroundNormalImage;
			}
		}
		if (!HoverBackColor.IsEmpty)
		{
			using (Bitmap image2 = new Bitmap(rectangle.Width, rectangle.Height))
			{
				using (Graphics graphics2 = Graphics.FromImage(image2))
				{
					graphics2.SmoothingMode = SmoothingMode.AntiAlias;
					graphics2.PixelOffsetMode = PixelOffsetMode.Half;
					graphics2.FillRectangle(new SolidBrush(HoverBackColor), rectangle);
				}
				gImageRadioButton.BackgroundHoverImage = image2.Clone() as Image;
			}
		}
		if (!DownBackColor.IsEmpty)
		{
			using (Bitmap image3 = new Bitmap(rectangle.Width, rectangle.Height))
			{
				using (Graphics graphics3 = Graphics.FromImage(image3))
				{
					graphics3.SmoothingMode = SmoothingMode.AntiAlias;
					graphics3.PixelOffsetMode = PixelOffsetMode.Half;
					graphics3.FillRectangle(new SolidBrush(DownBackColor), rectangle);
				}
				gImageRadioButton.BackgroundDownImage = image3.Clone() as Image;
				// The assignments run in a fixed order, so the last matching one wins:
				// disabled-checked, then disabled-unchecked, then checked, then normal. For
				// example, a checked, disabled button with only `DownBackColor` set keeps the down
				// image.
				if (gImageRadioButton.Checked)
				{
					gImageRadioButton.Image = gImageRadioButton.BackgroundDownImage;
				}
			}
		}
		if (!DisableBackColor.IsEmpty)
		{
			using (Bitmap image4 = new Bitmap(rectangle.Width, rectangle.Height))
			{
				using (Graphics graphics4 = Graphics.FromImage(image4))
				{
					graphics4.SmoothingMode = SmoothingMode.AntiAlias;
					graphics4.PixelOffsetMode = PixelOffsetMode.Half;
					graphics4.FillRectangle(new SolidBrush(DisableBackColor), rectangle);
				}
				gImageRadioButton.BackgroundDisableImage = image4.Clone() as Image;
				if (gImageRadioButton.Disabled && !gImageRadioButton.Checked)
				{
					gImageRadioButton.Image = gImageRadioButton.BackgroundDisableImage;
				}
			}
		}
		if (!HoverCheckedBackColor.IsEmpty)
		{
			using (Bitmap image5 = new Bitmap(rectangle.Width, rectangle.Height))
			{
				using (Graphics graphics5 = Graphics.FromImage(image5))
				{
					graphics5.SmoothingMode = SmoothingMode.AntiAlias;
					graphics5.PixelOffsetMode = PixelOffsetMode.Half;
					graphics5.FillRectangle(new SolidBrush(HoverCheckedBackColor), rectangle);
				}
				gImageRadioButton.BackgroundHoverCheckedImage = image5.Clone() as Image;
			}
		}
		if (!DisableCheckedBackColor.IsEmpty)
		{
			using (Bitmap image6 = new Bitmap(rectangle.Width, rectangle.Height))
			{
				using (Graphics graphics6 = Graphics.FromImage(image6))
				{
					graphics6.SmoothingMode = SmoothingMode.AntiAlias;
					graphics6.PixelOffsetMode = PixelOffsetMode.Half;
					graphics6.FillRectangle(new SolidBrush(DisableCheckedBackColor), rectangle);
				}
				gImageRadioButton.BackgroundDisableCheckedImage = image6.Clone() as Image;
				if (gImageRadioButton.Disabled && gImageRadioButton.Checked)
				{
					gImageRadioButton.Image = gImageRadioButton.BackgroundDisableCheckedImage;
				}
			}
		}
		gImageRadioButton.Invalidate();
	}

	private void UpdateFlatAppearance(object sender, EventArgs args)
	{
		// Flat styling applies only to button-style appearance on an enabled control; otherwise
		// the standard style is restored and the flat colours are left as they are.
		if (Appearance != Appearance.Button || !Enabled)
		{
			FlatStyle = FlatStyle.Standard;
			return;
		}
		FlatStyle = FlatStyle.Flat;
		// Removing the border leaves the hover, press and checked colours as the only state
		// feedback.
		FlatAppearance.BorderSize = 0;
		FlatAppearance.MouseOverBackColor = GetMouseOverBackColor();
		FlatAppearance.MouseDownBackColor = GetMouseDownBackColor();
		FlatAppearance.CheckedBackColor = GetCheckedBackColor();
	}
}
