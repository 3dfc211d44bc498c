/*
 * Paints the form's Text in its ForeColor and Font on an almost invisible fill, centred both ways
 * within the inner rectangle passed to PerformPaint rather than the outer one.
 */
using System.Drawing;
using System.Windows.Forms;

namespace VideoConverter;

/// <summary>The player's message (its Text, in its ForeColor), shown centred over the player.</summary>
public class FormPlayerMessageMask : ShadowWindow
{
	public FormPlayerMessageMask(Control parentControl) : base(parentControl)
	{
	}

	protected override void PerformPaint(Graphics g, RectangleF rcOuter, RectangleF rcInner, float scaleX = 1, float scaleY = 1)
	{
		// Alpha 1 keeps the background almost invisible without making it fully clear.
		g.Clear(Color.FromArgb(1, Color.Transparent));
		// The brush and string format are created and disposed on each paint.
		using (SolidBrush brush = new SolidBrush(ForeColor))
		using (StringFormat format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
			g.DrawString(Text, Font, brush, rcInner, format);
	}
}
