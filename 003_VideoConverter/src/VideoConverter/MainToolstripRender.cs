/*
 * Gives WinForms menus and tool strips a dark look by building on the professional renderer. The
 * nested colour table supplies the flat grey fills the base renderer paints for backgrounds, image
 * margins, selection, pressed items and separators. The overrides take over drawing of arrows,
 * check marks, images, menu text and horizontal separators. Pens and a string format are made once
 * in the constructor and reused on every paint call. How an image is placed on a drop-down item
 * depends on the Tag of that item's owner.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
    public class MainToolstripRender : ToolStripProfessionalRenderer
    {
        /// <summary>
        /// Passes the dark table to the base, so base.ColorTable below already returns its
        /// overridden colours.
        /// </summary>
        public MainToolstripRender()
            : base(new MainToolstripRender.DarkColorTable())
        {
            this.checkPen = Pens.White;
            this.textFormat = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip);
            this.separatorPen = new Pen(Color.FromArgb(83, 83, 83), 1f);
            this.borderPen = new Pen(base.ColorTable.MenuBorder);
            // Centres text vertically within whatever rectangle OnRenderItemText passes to
            // DrawString.
            this.textFormat.LineAlignment = StringAlignment.Center;
        }

        /// <summary>
        /// Drop-down items get a fixed purple arrow, while top-level items keep the arrow colour
        /// the base chose; both are drawn by the base.
        /// </summary>
        protected override void OnRenderArrow(ToolStripArrowRenderEventArgs e)
        {
            if (e.Item.IsOnDropDown)
            {
                e.ArrowColor = Color.FromArgb(123, 77, 188);
            }
            base.OnRenderArrow(e);
        }

        /// <summary>
        /// Draws the image at its usual size, moved 2 pixels right of the rectangle the base
        /// computed.
        /// </summary>
        private void DrawItemImage(ToolStripItemImageRenderEventArgs a)
        {
            Rectangle imageRectangle = a.ImageRectangle;
            int x = imageRectangle.Left + 2;
            Rectangle rectangle = new Rectangle(x, imageRectangle.Top, imageRectangle.Width, imageRectangle.Height);
            a.Graphics.DrawImage(a.Image, rectangle);
        }

        /// <summary>
        /// Menu items get a white outline instead of the base check glyph. Inflate(0, -6) trims 6
        /// pixels from the top and the bottom, so a content area 20 pixels tall gives an outline 8
        /// pixels tall at full width. No check image is drawn for these items.
        /// </summary>
        protected override void OnRenderItemCheck(ToolStripItemImageRenderEventArgs e)
        {
            if (e.Item is ToolStripMenuItem)
            {
                Rectangle rectangle = e.Item.ContentRectangle;
                Point point = new Point(0, -6);
                rectangle.Inflate(point.X, point.Y);
                e.Graphics.DrawRectangle(this.checkPen, rectangle);
                return;
            }
            base.OnRenderItemCheck(e);
        }

        /// <summary>
        /// Images outside drop-downs are left to the base. On a drop-down, an item with no owner or
        /// with an owner that has no string Tag gets the shifted image. If the owner's Tag is a
        /// string, the image is drawn only when that string equals, case-sensitively, the value
        /// from Utils.WPC8xSiJmpS(1976); any other Tag string draws nothing.
        /// </summary>
        protected override void OnRenderItemImage(ToolStripItemImageRenderEventArgs e)
        {
            if (!e.Item.IsOnDropDown)
            {
                base.OnRenderItemImage(e);
                return;
            }
            if (e.Item.OwnerItem == null)
            {
                this.DrawItemImage(e);
                return;
            }
            string text = e.Item.OwnerItem.Tag as string;
            if (text == null)
            {
                this.DrawItemImage(e);
            }
            else if (Operators.CompareString(text, (string)Utils.WPC8xSiJmpS(1976), false) == 0)
            {
                this.DrawTaggedImage(e);
            }
        }

        protected override void OnRenderItemText(ToolStripItemTextRenderEventArgs e)
        {
            if (!(e.Item is ToolStripMenuItem))
            {
                base.OnRenderItemText(e);
                return;
            }
            // Empty or null text draws nothing, and DrawString is not called.
            if (string.IsNullOrEmpty(e.Text))
            {
                return;
            }
            // Disabled items are drawn in grey whatever TextColor the base supplied.
            Brush brush = new SolidBrush(e.Item.Enabled ? e.TextColor : Color.Gray);
            try
            {
                Rectangle textRectangle = e.TextRectangle;
                Rectangle contentRectangle = e.Item.ContentRectangle;
                // Keeps the text's horizontal span but uses the item's full content height, so the
                // centred line alignment places the text in the vertical middle of the item.
                Rectangle rectangle = new Rectangle(textRectangle.Left, contentRectangle.Top, textRectangle.Width, contentRectangle.Height);
                e.Graphics.DrawString(e.Text, e.TextFont, brush, (RectangleF)rectangle, this.textFormat);
            }
            finally
            {
                if (brush != null)
                {
                    brush.Dispose();
                }
            }
        }

        /// <summary>
        /// Draws the image at a fixed 18 by 13 size, 6 pixels in from the content left edge and
        /// centred on the item height. For an item 22 tall, y = 11 - 6.5 = 4.5, which Math.Round
        /// turns into 4 because its default rounds halves to even. A null image draws nothing.
        /// </summary>
        private void DrawTaggedImage(ToolStripItemImageRenderEventArgs a)
        {
            int x = a.Item.ContentRectangle.Left + 6;
            Image image = a.Image;
            if (image == null)
            {
                return;
            }
            Size size = new Size(18, 13);
            int y = (int)Math.Round((double)a.Item.Height / 2.0 - (double)size.Height / 2.0);
            a.Graphics.DrawImage(image, new Rectangle(x, y, size.Width, size.Height));
        }

        protected override void OnRenderSeparator(ToolStripSeparatorRenderEventArgs e)
        {
            // A horizontal separator becomes a single line across the middle. For bounds 100 by 7
            // it runs from (2, 3) to (96, 3). Vertical separators are left to the base.
            if (!e.Vertical)
            {
                int y = e.Item.Bounds.Height / 2;
                int width = e.Item.Bounds.Width - 4;
                int height = e.Item.Bounds.Height;
                e.Graphics.DrawLine(this.separatorPen, 2, y, width, height / 2);
                return;
            }
            base.OnRenderSeparator(e);
        }

        private Pen separatorPen;

        private Pen borderPen;

        private Pen checkPen;

        private StringFormat textFormat;

        /// <summary>
        /// Turns off system colours, so the base does not use system colours for the entries not
        /// overridden here.
        /// </summary>
        private class DarkColorTable : ProfessionalColorTable
        {
            public DarkColorTable()
            {
                this.UseSystemColors = false;
            }

            public override Color ImageMarginGradientBegin
            {
                get
                {
                    return Color.FromArgb(65, 65, 65);
                }
            }

            public override Color ImageMarginGradientEnd
            {
                get
                {
                    return Color.FromArgb(65, 65, 65);
                }
            }

            public override Color ImageMarginGradientMiddle
            {
                get
                {
                    return Color.FromArgb(65, 65, 65);
                }
            }

            public override Color MenuBorder
            {
                get
                {
                    return Color.FromArgb(65, 65, 65);
                }
            }

            public override Color MenuItemBorder
            {
                get
                {
                    // A transparent item border leaves the selection fill with no visible outline.
                    return Color.Transparent;
                }
            }

            public override Color MenuItemPressedGradientBegin
            {
                get
                {
                    return Color.FromArgb(65, 65, 65);
                }
            }

            public override Color MenuItemPressedGradientEnd
            {
                get
                {
                    return Color.FromArgb(65, 65, 65);
                }
            }

            public override Color MenuItemPressedGradientMiddle
            {
                get
                {
                    return Color.FromArgb(65, 65, 65);
                }
            }

            public override Color MenuItemSelected
            {
                get
                {
                    return Color.FromArgb(65, 65, 65);
                }
            }

            public override Color MenuItemSelectedGradientBegin
            {
                get
                {
                    return Color.FromArgb(65, 65, 65);
                }
            }

            public override Color MenuItemSelectedGradientEnd
            {
                get
                {
                    return Color.FromArgb(65, 65, 65);
                }
            }

            public override Color ToolStripDropDownBackground
            {
                get
                {
                    return Color.FromArgb(65, 65, 65);
                }
            }

            /// <summary>
            /// Both separator shades match separatorPen, so any separator the base draws looks like
            /// the horizontal ones drawn above.
            /// </summary>
            public override Color SeparatorDark
            {
                get
                {
                    return Color.FromArgb(83, 83, 83);
                }
            }

            public override Color SeparatorLight
            {
                get
                {
                    return Color.FromArgb(83, 83, 83);
                }
            }
        }
    }
}
