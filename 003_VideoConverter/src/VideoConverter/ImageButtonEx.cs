/*
 * Paints a PictureBox as a button with up to three images. The mouse handlers set the hover and
 * down flags and invalidate. OnPaint then asks CurrentImage for the image that fits those flags
 * and Enabled, draws it centred, and draws any text on top. Tooltip text goes in through ToolTip1
 * or SetToolTipText, which keep it in a field and register it with one ToolTip shared by every
 * instance.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace VideoConverter
{
    /// <summary>
    /// A picture button: shows ImageNormal, ImageHover or ImageDown by mouse state (scaled to
    /// ImageSize when set), with an optional text and tooltip.
    /// </summary>
    public class ImageButtonEx : PictureBox
    {
        /// <summary>The tooltip text holder exposed as ToolTip1.</summary>
        public class ToolTipHolder
        {
            /// <summary>
            /// Reads and writes go straight to the owning button, so ToolTip1.Text and
            /// SetToolTipText always show the same text.
            /// </summary>
            private readonly ImageButtonEx owner;
            internal ToolTipHolder(ImageButtonEx owner) { this.owner = owner; }
            public string Text { get { return owner.toolTipText; } set { owner.SetToolTipText(value); } }
        }

        /// <summary>
        /// Static, so every button registers its text with this one ToolTip, which keeps the text
        /// per control.
        /// </summary>
        private static readonly ToolTip sharedToolTip = new ToolTip();
        private Image imageNormal, imageHover, imageDown;
        private bool hover, down;
        private string toolTipText;

        public ImageButtonEx()
        {
            // Transparent-background support must be on before BackColor is set to Transparent
            // below, which a control without it refuses. ResizeRedraw repaints on every resize, so
            // the centred image follows the new size.
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            BackColor = Color.Transparent;
            Cursor = Cursors.Hand;
            ToolTip1 = new ToolTipHolder(this);
        }

        public Image ImageNormal { get { return imageNormal; } set { imageNormal = value; Invalidate(); } }
        public Image ImageHover { get { return imageHover; } set { imageHover = value; Invalidate(); } }
        public Image ImageDown { get { return imageDown; } set { imageDown = value; Invalidate(); } }
        public Image ImageActive { get; set; }
        public Image StatusImage { get; set; }
        public Size ImageSize { get; set; }
        public Color TextColor { get; set; }
        public Color StartColorOver { get; set; }
        public bool ToolTipped { get; set; }

        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        public override string Text { get { return base.Text; } set { base.Text = value; Invalidate(); } }

        [Browsable(false)]
        public ToolTipHolder ToolTip1 { get; }

        public void BeginInit() { }

        public void EndInit() { }

        /// <summary>
        /// Sets all three fields before a single Invalidate, rather than repainting once per
        /// property.
        /// </summary>
        public void SetImages(Image normal, Image hover, Image down)
        {
            imageNormal = normal;
            imageHover = hover;
            imageDown = down;
            Invalidate();
        }

        public void SetToolTipText(string text)
        {
            toolTipText = text;
            sharedToolTip.SetToolTip(this, text);
        }

        /// <summary>
        /// Falls back step by step, so a button given only ImageNormal still paints in every state.
        /// For example, pressed with no ImageDown shows ImageHover; with neither, ImageNormal; then
        /// the PictureBox Image. When disabled, the flags are ignored.
        /// </summary>
        private Image CurrentImage()
        {
            if (!Enabled) return imageNormal ?? Image;
            if (down) return imageDown ?? imageHover ?? imageNormal ?? Image;
            if (hover) return imageHover ?? imageNormal ?? Image;
            return imageNormal ?? Image;
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            var image = CurrentImage();
            var g = pe.Graphics;
            if (image != null)
            {
                // An empty ImageSize means the image's own size. The image is centred with integer
                // division and may overhang: a 32x32 image in a 40x30 box lands at (4, -1).
                var size = ImageSize.IsEmpty ? image.Size : ImageSize;
                var r = new Rectangle((Width - size.Width) / 2, (Height - size.Height) / 2, size.Width, size.Height);
                // DrawImageDisabled draws at the image's own size from the corner worked out
                // above, so ImageSize doesn't scale the disabled look.
                if (!Enabled) ControlPaint.DrawImageDisabled(g, image, r.X, r.Y, BackColor);
                else g.DrawImage(image, r);
            }
            // Text spans the whole client area, over the image; an empty TextColor falls back to
            // ForeColor.
            if (!string.IsNullOrEmpty(Text))
                TextRenderer.DrawText(g, Text, Font, ClientRectangle, TextColor.IsEmpty ? ForeColor : TextColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }

        protected override void OnMouseEnter(EventArgs e) { hover = true; Invalidate(); base.OnMouseEnter(e); }
        /// <summary>
        /// Clearing down as well drops the pressed look when the pointer leaves while the button is
        /// held.
        /// </summary>
        protected override void OnMouseLeave(EventArgs e) { hover = false; down = false; Invalidate(); base.OnMouseLeave(e); }
        /// <summary>
        /// Only the left button shows the pressed image, but a release of any button clears it.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e) { if (e.Button == MouseButtons.Left) { down = true; Invalidate(); } base.OnMouseDown(e); }
        protected override void OnMouseUp(MouseEventArgs e) { down = false; Invalidate(); base.OnMouseUp(e); }
        protected override void OnEnabledChanged(EventArgs e) { Invalidate(); base.OnEnabledChanged(e); }
    }
}
