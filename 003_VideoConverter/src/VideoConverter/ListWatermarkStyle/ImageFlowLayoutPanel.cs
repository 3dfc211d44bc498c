/*
 * A flow layout panel that lets subscribers veto each added control, fits the children it adds to
 * its inner size in two flow directions, and paints single-pixel border lines on chosen sides.
 * AddControl raises ControlToAdd before inserting, and a control joins Controls only if no handler
 * canceled it. The ControlAdded handler then resizes and anchors the new child. AddRangeControl
 * feeds controls through AddControl, adding the ones that fit one at a time and the rest with
 * layout suspended. OnPaintBackground draws the border from BorderColor and BorderSides.
 */
using System;
using System.Linq;
using System.Drawing;
using System.Windows.Forms;
using Framework.Extension;
using System.Collections.Generic;

namespace VideoConverter.ListWatermarkStyle
{
    public class ImageFlowLayoutPanel : FlowLayoutPanel
    {
        Color m_borderColor;

        AnchorStyles m_borderSides;

        public event EventHandler<ControlToAddEventArgs> ControlToAdd;
        public Color BorderColor {
            get { return m_borderColor; }
            set { m_borderColor = value; }
        }

        public AnchorStyles BorderSides {
            get { return m_borderSides; }
            set { m_borderSides = value; }
        }

        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams cp = base.CreateParams;
                // Adds two extra window style bits on top of the base creation parameters used
                // when the window handle is created.
                cp.Style |= 0x04000000 | 0x02000000;
                return cp;
            }
        }

        protected override bool ShowFocusCues { get { return false; } }

        public ImageFlowLayoutPanel()
        {
            Boolean autoResize = true;
            Padding drawPadding = Padding.Empty;
            Color transparent = Color.Transparent;
            SetStyle(ControlStyles.Opaque, false);
            ResizeRedraw = autoResize;
            // With no sides set, no border is drawn even if BorderColor is set.
            BorderSides = AnchorStyles.None;
            Padding = Padding.Empty;
            Font = CommonUtility.Fonts.Font12;
            Margin = drawPadding;
            // This style must be on before BackColor is set to Transparent below, or WinForms
            // rejects the transparent back color.
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            ForeColor = transparent;
            DoubleBuffered = true;
            BackColor = transparent;
            BackgroundImageLayout = ImageLayout.Center;
            // The sender is this panel, so entering it resets the parent's cursor to its default.
            MouseEnter += new EventHandler(delegate(object o, EventArgs eventArgs)
            {
                if (o is Control && ((o as Control).Parent != null))
                {
                    (o as Control).Parent.ResetCursor();
                }
            });
            
            ControlAdded += new ControlEventHandler(delegate(Object sender, ControlEventArgs args)
            {
                FlowLayoutPanel flp = sender as FlowLayoutPanel;

                if (flp == null)
                {
                    return;
                }

                switch (flp.FlowDirection)
                {
                    case FlowDirection.RightToLeft:
                        args.Control.Height = flp.Height - flp.Padding.Top - flp.Padding.Bottom;
                        // By the time this event fires the child is already in Controls, so
                        // IndexOf gives its position. The first child is anchored Top and Left,
                        // and later ones Top and Bottom, each stretched to the height inside the
                        // padding.
                        args.Control.Anchor = AnchorStyles.Top | (flp.Controls.IndexOf(args.Control) != 0 ? AnchorStyles.Bottom : AnchorStyles.Left);
                        break;
                    case FlowDirection.BottomUp:
                        args.Control.Width = flp.Width - flp.Padding.Left - flp.Padding.Right;
                        args.Control.Anchor = AnchorStyles.Left | (flp.Controls.IndexOf(args.Control) != 0 ? AnchorStyles.Right : AnchorStyles.Top);
                        break;
                }
            });
        }

        public void AddControl(Control control)
        {
            ControlToAddEventArgs args = new ControlToAddEventArgs(control);
            // Handlers may set Canceled on the shared args to keep the control out of the panel.
            ControlToAdd.Raise(this, args);

            if (!args.Canceled)
            {
                Controls.Add(control);
            }

            // Pumps pending messages so each control can appear before the next one is added.
            Application.DoEvents();
        }

        public void AddRangeControl(IEnumerable<Control> controls)
        {
            Control[] array = controls.ToArray();

            // Sums each control's height plus its top and bottom margins and compares the total
            // with the height inside the padding. The added 1 makes visible at least 1 even when
            // no control passes, so the first control is added however tall it is.
            int visible = 1 + array.TakeWhileAggregate(0, (height, control) => height + control.Height + control.Margin.Top + control.Margin.Bottom, height => height < ClientSize.Height - Padding.Top - Padding.Bottom).Count();

            array.Take(visible).ForEach(control => AddControl(control));

            /* Summary:
             * The above lines can add at least 1 control even 
             * it overflows.
             */

            if (array.Length <= visible) {
                return;
            }

            // The remaining controls are added with layout suspended, and finally resumes layout
            // even if an addition throws.
            SuspendLayout();

            try
            {
                array.Skip(visible).ForEach(control => AddControl(control));
            }
            finally
            {
                ResumeLayout();
            }
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            base.OnPaintBackground(e);

            Rectangle clientRect = ClientRectangle;

            Graphics g = e.Graphics;

            // An unset BorderColor stays Color.Empty, so nothing is drawn by default.
            if (!m_borderColor.IsEmpty) // draw borders
            {
                if ((m_borderSides & AnchorStyles.Top) == AnchorStyles.Top)
                {
                    // The far edges use Right - 1 and Bottom - 1 so the lines fall on the last
                    // pixel row and column inside the client area.
                    g.DrawLine(new Pen(m_borderColor), new Point(0, 0), new Point(clientRect.Right - 1, 0));
                }
                if ((m_borderSides & AnchorStyles.Left) == AnchorStyles.Left)
                {
                    g.DrawLine(new Pen(m_borderColor), new Point(0, 0), new Point(0, clientRect.Bottom - 1));
                }
                if ((m_borderSides & AnchorStyles.Bottom) == AnchorStyles.Bottom)
                {
                    g.DrawLine(new Pen(m_borderColor), new Point(0, clientRect.Bottom - 1), new Point(clientRect.Right - 1, clientRect.Bottom - 1));
                }
                if ((m_borderSides & AnchorStyles.Right) == AnchorStyles.Right)
                {
                    g.DrawLine(new Pen(m_borderColor), new Point(clientRect.Right - 1, 0), new Point(clientRect.Right - 1, clientRect.Bottom - 1));
                }
            }
        }
    }
}
