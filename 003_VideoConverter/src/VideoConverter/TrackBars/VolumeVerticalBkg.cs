/*
 * A borderless window, kept out of the taskbar, that shows only the frame of the PromptVolumeBg
 * image as a layered window. Each time it becomes visible it copies the image's top, left, right
 * and bottom margin strips, sized by ToOwnerPadding, into a bitmap the size of the window. It then
 * pushes that bitmap with UpdateLayeredWindow, so the inner area shows nothing. A Manual
 * StartPosition means the window's position comes from its Location rather than from Windows.
 */
using AppCore;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace VideoConverter.TrackBars
{
    public class VolumeVerticalBkg : FormSkinLayered
    {
        /// <summary>
        /// Frame margins in pixels. The bottom strip is 12 pixels, three times the 4 used on the
        /// other sides.
        /// </summary>
        public static readonly Padding ToOwnerPadding = new Padding(4, 4, 4, 12);

        private System.ComponentModel.IContainer components;

        public VolumeVerticalBkg()
        {
            this.InitializeComponent();
            this.StartPosition = FormStartPosition.Manual;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void SetUnusableRegions()
        {
            // A new bitmap starts fully transparent, so every pixel that is not copied stays
            // see-through in the layered window.
            using (Bitmap unionImage = new Bitmap(this.Width, this.Height))
            {
                using (Graphics fG = Graphics.FromImage(unionImage))
                {
                    Image back = Resources.PromptVolumeBg;
                    Padding padding = ToOwnerPadding;

                    // The source and destination rectangles are the same, so each strip keeps its
                    // place from the image with no scaling.
                    Rectangle topRect = new Rectangle(0, 0, this.Width, padding.Top);
                    fG.DrawImage(back, topRect, topRect, GraphicsUnit.Pixel);

                    int top = padding.Top;
                    int left = padding.Left;
                    // The side strips cover only the span between the top and bottom strips. At a
                    // height of 118 that is 118 - 4 - 12 = 102 pixels, starting at y = 4.
                    int height = this.Height - padding.Top - padding.Bottom;
                    Rectangle leftRect = new Rectangle(0, top, left, height);
                    fG.DrawImage(back, leftRect, leftRect, GraphicsUnit.Pixel);

                    // At a width of 34, the right strip starts at x = 30 and is 4 pixels wide.
                    int right = this.Width - padding.Right;
                    int width = padding.Right;
                    Rectangle rightRect = new Rectangle(right, top, width, height);
                    fG.DrawImage(back, rightRect, rightRect, GraphicsUnit.Pixel);

                    // At a height of 118, the bottom strip starts at y = 106 and is 12 pixels
                    // high.
                    int bottom = this.Height - padding.Bottom;
                    Rectangle bottomRect = new Rectangle(0, bottom, this.Width, padding.Bottom);
                    fG.DrawImage(back, bottomRect, bottomRect, GraphicsUnit.Pixel);
                }
                this.UpdateLayeredWindow(unionImage);
            }
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleMode = AutoScaleMode.None;
            //
            // VolumeBgVertical
            //
            this.ClientSize = new System.Drawing.Size(284, 261);
            this.FormBorderStyle = FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "VolumeBgVertical";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Text = "VolumeBgVertical";
            this.ResumeLayout(false);

        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Replaces the designer size of 284x261 with the 34x118 that the strip arithmetic
            // above is traced with.
            this.Size = new Size(34, 118);
        }

        protected override void OnVisibleChanged(EventArgs e)
        {
            base.OnVisibleChanged(e);
            // The frame is rebuilt on every show, using the window's current size.
            if (this.Visible)
            {
                this.SetUnusableRegions();
            }
        }
    }
}
