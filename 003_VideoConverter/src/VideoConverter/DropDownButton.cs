/*
 * Draws a transparent, hand-cursor control that shows its text with an image to the right, and on
 * a click opens a drop-down or a context menu at its lower-left corner. Each mouse event sets or
 * clears the hover and down flags and then repaints. CurrentImage picks the image from those
 * flags. UpdateWidth sizes the control from the same text measurement and current image that
 * OnPaint draws.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace VideoConverter
{
    /// <summary>A label-like button: TextStr followed by an arrow image; a click opens DropDownCtrl (or DropDownMenu) below it.</summary>
    public class DropDownButton : Control
    {
        /// <summary>
        /// Down is cleared on mouse up and also on mouse leave, so dragging the pointer out of the
        /// control drops the pressed look.
        /// </summary>
        private bool hover, down;

        public DropDownButton()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            BackColor = Color.Transparent;
            Cursor = Cursors.Hand;
        }

        public Image NormalImage { get; set; }
        public Image HoverImage { get; set; }
        public Image DownImage { get; set; }
        public ToolStripDropDown DropDownCtrl { get; set; }
        public ContextMenuStrip DropDownMenu { get; set; }

        public string TextStr
        {
            get { return Text; }
            set { Text = value; Invalidate(); }
        }

        public void SetImages(Image normal, Image hover, Image down = null)
        {
            NormalImage = normal;
            HoverImage = hover;
            DownImage = down;
            Invalidate();
        }

        /// <summary>
        /// Pressed uses DownImage, else HoverImage, else NormalImage; hovering uses HoverImage or
        /// NormalImage; so with only NormalImage set, every state draws that image.
        /// </summary>
        private Image CurrentImage() => down ? DownImage ?? HoverImage ?? NormalImage : hover ? HoverImage ?? NormalImage : NormalImage;

        /// <summary>Makes the control as wide as its text plus the arrow image.</summary>
        public void UpdateWidth()
        {
            int w = TextRenderer.MeasureText(TextStr ?? string.Empty, Font).Width;
            var img = CurrentImage();
            // The width follows the current image, so it can change with hover state if the images
            // differ in size. For example, text 50 and image 16 with no padding give a width of
            // 72.
            if (img != null) w += img.Width + 4;
            Width = w + Padding.Horizontal + 2;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var img = CurrentImage();
            int textWidth = TextRenderer.MeasureText(TextStr ?? string.Empty, Font).Width;
            TextRenderer.DrawText(e.Graphics, TextStr ?? string.Empty, Font, new Rectangle(Padding.Left, 0, textWidth, Height), ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Left);
            // The image is centred vertically: a height of 24 with a 16-pixel image gives y = 4.
            if (img != null) e.Graphics.DrawImage(img, Padding.Left + textWidth + 2, (Height - img.Height) / 2, img.Width, img.Height);
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            var point = new Point(0, Height);
            // DropDownCtrl wins when both are set; with neither set, a click only raises the base
            // event.
            if (DropDownCtrl != null) DropDownCtrl.Show(this, point);
            else if (DropDownMenu != null) DropDownMenu.Show(this, point);
        }

        protected override void OnMouseEnter(EventArgs e) { hover = true; Invalidate(); base.OnMouseEnter(e); }
        protected override void OnMouseLeave(EventArgs e) { hover = false; down = false; Invalidate(); base.OnMouseLeave(e); }
        protected override void OnMouseDown(MouseEventArgs e) { down = true; Invalidate(); base.OnMouseDown(e); }
        protected override void OnMouseUp(MouseEventArgs e) { down = false; Invalidate(); base.OnMouseUp(e); }
    }
}
