/*
 * Works out where a radio button's check glyph, image and caption are drawn inside the control.
 * GetLayoutRectangles places the glyph and the text area from CheckAlign, Width and Height, and
 * mirrors the glyph side when RightToLeft is Yes. GetLayoutRectanglesV2 takes a measured text size
 * in through its ref rectangle and places the image and the text inside ClientRectangle less
 * Padding. It chooses the layout from TextAlign, ImageAlign or TextImageRelation, depending on
 * whether an Image and Text are set. In GetLayoutRectanglesV2, positions are computed from the
 * padded area's origin, then nudged when pressed, mirrored for right-to-left and shifted into
 * client coordinates last.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace VideoConverter
{
    public partial class GImageRadioButton : RadioButton
    {
        /// <summary>
        /// Returns a square glyph rectangle whose side is DefaultRadioButtonWidth, plus the
        /// rectangle the text should fill. Only the glyph's position changes with alignment; its
        /// size is fixed.
        /// </summary>
        private void GetLayoutRectangles(out Rectangle imageRect, out Rectangle textRect)
        {
            ContentAlignment align;
            bool isRtl;
            bool isLeft;
            bool isRight;

            // default: Left aligned.
            imageRect = new Rectangle(0, 0, DefaultRadioButtonWidth, DefaultRadioButtonWidth);
            textRect = Rectangle.Empty;

            // ContentAlignment values are single bit flags, so masking with the three left values
            // tests the column whatever the row. The center values match neither mask and fall
            // through to the last branch.
            isLeft = (CheckAlign & (ContentAlignment.TopLeft | ContentAlignment.MiddleLeft | ContentAlignment.BottomLeft)) != 0;
            isRight = (CheckAlign & (ContentAlignment.TopRight | ContentAlignment.MiddleRight | ContentAlignment.BottomRight)) != 0;
            isRtl = RightToLeft == RightToLeft.Yes;

            align = this.CheckAlign;

            // The glyph goes on the left for left alignment in left-to-right mode, or for right
            // alignment in right-to-left mode. The text starts 2 pixels past the glyph and runs to
            // the right edge.
            if ((isLeft && !isRtl) || (isRight && isRtl))
            {
                if (align == ContentAlignment.TopLeft || align == ContentAlignment.TopRight)
                    imageRect.Y = 2;
                else if (align == ContentAlignment.MiddleLeft || align == ContentAlignment.MiddleRight)
                    imageRect.Y = (int)Math.Round((Height - DefaultRadioButtonWidth) / 2.0);
                else if (align == ContentAlignment.BottomLeft || align == ContentAlignment.BottomRight)
                    imageRect.Y = Height - DefaultRadioButtonWidth - 2;

                imageRect.X = 1;
                textRect = new Rectangle(imageRect.Right + 2, 0, Width - imageRect.Right - 2, Height);
            }
            else if (isLeft || isRight)
            {
                if (align == ContentAlignment.TopLeft || align == ContentAlignment.TopRight)
                    imageRect.Y = 2;
                else if (align == ContentAlignment.MiddleLeft || align == ContentAlignment.MiddleRight)
                    imageRect.Y = (int)Math.Round((Height - DefaultRadioButtonWidth) / 2.0);
                else if (align == ContentAlignment.BottomLeft || align == ContentAlignment.BottomRight)
                    imageRect.Y = Height - DefaultRadioButtonWidth - 2;

                imageRect.X = Width - DefaultRadioButtonWidth - 1;
                textRect = new Rectangle(2, 0, Width - DefaultRadioButtonWidth - 6, Height);
            }
            else
            {
                // For center alignments the glyph is centered horizontally. The text spans the
                // whole width less 2 pixels on each side. TopCenter puts the text below the glyph,
                // and BottomCenter keeps it above the glyph.
                if (align == ContentAlignment.TopCenter)
                {
                    imageRect.Y = 2;
                    textRect.Y = imageRect.Bottom + 2;
                    textRect.Height = Height - DefaultRadioButtonWidth - 6;
                }
                else if (align == ContentAlignment.MiddleCenter)
                {
                    imageRect.Y = (int)Math.Round((Height - DefaultRadioButtonWidth) / 2.0);
                    // With MiddleCenter the text takes the full height and overlaps the vertically
                    // centered glyph.
                    textRect.Y = 0;
                    textRect.Height = Height;
                }
                else if (align == ContentAlignment.BottomCenter)
                {
                    imageRect.Y = Height - DefaultRadioButtonWidth - 2;
                    textRect.Y = 0;
                    textRect.Height = Height - DefaultRadioButtonWidth - 6;
                }

                imageRect.X = (int)Math.Round((Width - DefaultRadioButtonWidth) / 2.0);
                textRect.X = 2;
                textRect.Width = Width - 4;
            }
        }

        /// <summary>
        /// Placement depends on whether Image and Text are set. With no image, only textRect is
        /// placed from TextAlign, and imageRect stays empty. With an image and no text, only
        /// imageRect is placed from ImageAlign. With both, TextImageRelation centers the pair as a
        /// group.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void GetLayoutRectanglesV2(out RectangleF imageRect, ref RectangleF textRect)
        {
            ContentAlignment align;

            SizeF textSize;
            Rectangle ContentRectangle;
            int imgWidth, imgHeight;

            TextImageRelation relataion;

            // The size has to be saved before textRect is reset below, because it is the only
            // input the ref parameter supplies.
            textSize = textRect.Size;
            imageRect = RectangleF.Empty;
            textRect = RectangleF.Empty;

            ContentRectangle = this.ClientRectangle;
            // The padded content area. Every coordinate below is relative to its top-left corner
            // until the offsets at the end.
            ContentRectangle = Rectangle.FromLTRB(
                ContentRectangle.Left + this.Padding.Left,
                ContentRectangle.Top + this.Padding.Top,
                ContentRectangle.Right - this.Padding.Right,
                ContentRectangle.Bottom - this.Padding.Bottom);

            // Without an image the size falls back to 1 by 1, so the arithmetic below still has a
            // value to work with.
            imgWidth = this.Image != null ? this.Image.Width : 1;
            imgHeight = this.Image != null ? this.Image.Height : 1;

            if (this.Image == null)
            {
                // Each case leaves 2 pixels at the left and top and 3 pixels at the right and
                // bottom. For example, TopRight with a content width of 100 and text 40 wide gives
                // X = 100 - 40 - 3 = 57.
                align = this.TextAlign;
                switch (align)
                {
                    case System.Drawing.ContentAlignment.TopLeft:
                        textRect = new RectangleF(2f, 2f, textSize.Width, textSize.Height);
                        break;
                    case System.Drawing.ContentAlignment.TopCenter:
                        textRect = new RectangleF((ContentRectangle.Width - textSize.Width) / 2f, 2f, textSize.Width, textSize.Height);
                        break;
                    case System.Drawing.ContentAlignment.TopRight:
                        textRect = new RectangleF(ContentRectangle.Width - textSize.Width - 3f, 2f, textSize.Width, textSize.Height);
                        break;
                    case System.Drawing.ContentAlignment.MiddleLeft:
                        textRect = new RectangleF(2f, (ContentRectangle.Height - textSize.Height) / 2f, textSize.Width, textSize.Height);
                        break;
                    case System.Drawing.ContentAlignment.MiddleCenter:
                        textRect = new RectangleF((ContentRectangle.Width - textSize.Width) / 2f, (ContentRectangle.Height - textSize.Height) / 2f, textSize.Width, textSize.Height);
                        break;
                    case System.Drawing.ContentAlignment.MiddleRight:
                        textRect = new RectangleF(ContentRectangle.Width - textSize.Width - 3f, (ContentRectangle.Height - textSize.Height) / 2f, textSize.Width, textSize.Height);
                        break;
                    case System.Drawing.ContentAlignment.BottomLeft:
                        textRect = new RectangleF(2f, ContentRectangle.Height - textSize.Height - 3f, textSize.Width, textSize.Height);
                        break;
                    case System.Drawing.ContentAlignment.BottomCenter:
                        textRect = new RectangleF((ContentRectangle.Width - textSize.Width) / 2f, ContentRectangle.Height - textSize.Height - 3f, textSize.Width, textSize.Height);
                        break;
                    case System.Drawing.ContentAlignment.BottomRight:
                        textRect = new RectangleF(ContentRectangle.Width - textSize.Width - 3f, ContentRectangle.Height - textSize.Height - 3f, textSize.Width, textSize.Height);
                        break;
                }

                // The press nudge comes before the mirroring, so in right-to-left mode it moves
                // the text one pixel left instead of right. For example, X = 10 and width 20 in a
                // content width of 100 mirror to 70, but to 69 when pressed.
                if (PressOffset && this.ControlState == ControlState.Pressed)
                {
                    textRect.X++;
                    textRect.Y++;
                }
                if (RightToLeft == RightToLeft.Yes)
                    textRect.X = ContentRectangle.Width - textRect.Right;
            }
            else if (string.IsNullOrEmpty(this.Text))
            {
                // The same inset rules as for the text, applied to the image size and ImageAlign.
                align = this.ImageAlign;
                switch (align)
                {
                    case System.Drawing.ContentAlignment.TopLeft:
                        imageRect = new RectangleF(2f, 2f, imgWidth, imgHeight);
                        break;
                    case System.Drawing.ContentAlignment.TopCenter:
                        imageRect = new RectangleF((ContentRectangle.Width - imgWidth) / 2f, 2f, imgWidth, imgHeight);
                        break;
                    case System.Drawing.ContentAlignment.TopRight:
                        imageRect = new RectangleF(ContentRectangle.Width - imgWidth - 3, 2f, imgWidth, imgHeight);
                        break;
                    case System.Drawing.ContentAlignment.MiddleLeft:
                        imageRect = new RectangleF(2f, (ContentRectangle.Height - imgHeight) / 2f, imgWidth, imgHeight);
                        break;
                    case System.Drawing.ContentAlignment.MiddleCenter:
                        imageRect = new RectangleF((ContentRectangle.Width - imgWidth) / 2f, (ContentRectangle.Height - imgHeight) / 2f, imgWidth, imgHeight);
                        break;
                    case System.Drawing.ContentAlignment.MiddleRight:
                        imageRect = new RectangleF(ContentRectangle.Width - imgWidth - 3, (ContentRectangle.Height - imgHeight) / 2f, imgWidth, imgHeight);
                        break;
                    case System.Drawing.ContentAlignment.BottomLeft:
                        imageRect = new RectangleF(2f, ContentRectangle.Height - imgHeight - 3, imgWidth, imgHeight);
                        break;
                    case System.Drawing.ContentAlignment.BottomCenter:
                        imageRect = new RectangleF((ContentRectangle.Width - imgWidth) / 2f, ContentRectangle.Height - imgHeight - 3, imgWidth, imgHeight);
                        break;
                    case System.Drawing.ContentAlignment.BottomRight:
                        imageRect = new RectangleF(ContentRectangle.Width - imgWidth - 3, ContentRectangle.Height - imgHeight - 3, imgWidth, imgHeight);
                        break;
                }

                if (PressOffset && this.ControlState == ControlState.Pressed)
                {
                    imageRect.X++;
                    imageRect.Y++;
                }
                if (RightToLeft == RightToLeft.Yes)
                    imageRect.X = ContentRectangle.Width - imageRect.Right;
            }
            else
            {
                // Apart from TextAboveImage, ImageAboveText and TextBeforeImage, the cases center
                // the combined image, gap and text along one axis. Overlay is computed the same
                // way as ImageBeforeText. For example, a content width of 100, an image 16 wide,
                // text 40 wide and a TextImageSpace of 4 give the image X = 20 and the text X =
                // 40.
                relataion = this.TextImageRelation;
                switch (relataion)
                {
                    case System.Windows.Forms.TextImageRelation.Overlay:
                        imageRect = new RectangleF((ContentRectangle.Width - imgWidth - textSize.Width - TextImageSpace) / 2f, (ContentRectangle.Height - imgHeight) / 2f, imgWidth, imgHeight);
                        textRect = new RectangleF(imageRect.Right + TextImageSpace, (ContentRectangle.Height - textSize.Height) / 2f, textSize.Width, textSize.Height);
                        break;
                    case System.Windows.Forms.TextImageRelation.ImageAboveText:
                        imageRect = new RectangleF((ContentRectangle.Width - imgWidth) / 2f, (ContentRectangle.Height - imgHeight - textSize.Height - TextImageSpace) / 2f, imgWidth, imgHeight);
                        // The second element is placed from the first element's Bottom or Right.
                        // This makes the spacing exactly TextImageSpace, whatever the rounding of
                        // the first position.
                        textRect = new RectangleF((ContentRectangle.Width - textSize.Width) / 2f, imageRect.Bottom + TextImageSpace, textSize.Width, textSize.Height);
                        break;
                    case System.Windows.Forms.TextImageRelation.TextAboveImage:
                        textRect = new RectangleF((ContentRectangle.Width - textSize.Width) / 2f, (ContentRectangle.Height - textSize.Height - imgHeight - TextImageSpace) / 2f, textSize.Width, textSize.Height);
                        imageRect = new RectangleF((ContentRectangle.Width - imgWidth) / 2f, textRect.Bottom + TextImageSpace, imgWidth, imgHeight);
                        break;
                    case System.Windows.Forms.TextImageRelation.ImageBeforeText:
                        imageRect = new RectangleF((ContentRectangle.Width - imgWidth - textSize.Width - TextImageSpace) / 2f, (ContentRectangle.Height - imgHeight) / 2f, imgWidth, imgHeight);
                        textRect = new RectangleF(imageRect.Right + TextImageSpace, (ContentRectangle.Height - textSize.Height) / 2f, textSize.Width, textSize.Height);
                        break;
                    case System.Windows.Forms.TextImageRelation.TextBeforeImage:
                        textRect = new RectangleF((ContentRectangle.Width - imgWidth - textSize.Width - TextImageSpace) / 2f, (ContentRectangle.Height - textSize.Height) / 2f, textSize.Width, textSize.Height);
                        imageRect = new RectangleF(textRect.Right + TextImageSpace, (ContentRectangle.Height - imgHeight) / 2f, imgWidth, imgHeight);
                        break;
                }

                // Both rectangles are nudged together, so their spacing is kept while pressed.
                if (PressOffset && this.ControlState == ControlState.Pressed)
                {
                    imageRect.X++;
                    imageRect.Y++;
                    textRect.X++;
                    textRect.Y++;
                }
                // Each rectangle is mirrored on its own. This swaps their left-to-right order, and
                // the gap between them stays the same.
                if (RightToLeft == RightToLeft.Yes)
                {
                    imageRect.X = ContentRectangle.Width - imageRect.Right;
                    textRect.X = ContentRectangle.Width - textRect.Right;
                }
            }

            // offset image rectangle by client rectangle offset
            imageRect.Offset(ContentRectangle.Left, ContentRectangle.Top);

            // offset text rectangle by client rectangle offset
            textRect.Offset(ContentRectangle.Left, ContentRectangle.Top);
        }
    }
}
