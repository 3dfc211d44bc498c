/*
 * Draws and handles a rounded button split into a main area and a right-hand drop-down arrow,
 * using RoundButton's painting hooks. DrawBackground fills and outlines the OutLine path in a
 * darker shade while the mouse is over or pressing it. DrawImage puts the image at the left
 * padding and the arrow at the right edge, and DrawText fits the text between them. OnMouseClick
 * uses the same arrow position to decide whether a click raises ButtonClick or opens DropDownMenu.
 * UpdateWidth sizes the control from those same padding, image, spacing and arrow widths plus the
 * measured text.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace VideoConverter
{
    [DefaultEvent("ButtonClick")]
    public class RoundSplitButton : RoundButton
    {
        #region "Member"

        EventHandler ButtonClickEvent = null;

        private static readonly Size ArrowSize;

        private ContextMenuStrip _dropDownMenu;
        public ContextMenuStrip DropDownMenu
        {
            get { return _dropDownMenu; }
            set { _dropDownMenu = value; }
        }

        private Image _imageArrow_white = null;
        public Image ImageArrow_white
        {
            get { return _imageArrow_white; }
            set { _imageArrow_white = value; }
        }

        /// <summary>
        /// Add and remove retry until CompareExchange finds the field unchanged, so two threads
        /// subscribing at once do not drop each other's handler.
        /// </summary>
        public event EventHandler ButtonClick
        {
            add
            {
                EventHandler handler;
                EventHandler newEvent;
                do
                {
                    handler = ButtonClickEvent;
                    newEvent = (EventHandler)Delegate.Combine(handler, value);
                } while (System.Threading.Interlocked.CompareExchange(ref ButtonClickEvent, newEvent, handler) != handler);
            }
            remove
            {
                EventHandler handler;
                EventHandler newEvent;
                do
                {
                    handler = ButtonClickEvent;
                    newEvent = (EventHandler)Delegate.Remove(handler, value);
                } while (System.Threading.Interlocked.CompareExchange(ref ButtonClickEvent, newEvent, handler) != handler);
            }
			
		}
		#endregion
		

		
		static RoundSplitButton() {
			ArrowSize = new Size(12, 8);
		}
		
		protected override void DrawBackground(Graphics graphics) {
			Color graphicsColor = GetGraphicsColor();
			
			if (graphicsColor != Color.Transparent)
			{
				using (Brush b = new SolidBrush(graphicsColor))
				using (Region r = new Region(OutLine))
				{
					graphics.FillRegion(b, r);
				}
				
				using (Pen pen = new Pen(graphicsColor))
				{
					graphics.DrawPath(pen, OutLine);
				}
			}
		}
		
		protected override void DrawImage(Graphics graphics) {
			Rectangle clientRec = ClientRectangle;
			Size sizeSub;
			int x;
			int y;
			int width;
			Rectangle rect;

			if (Image != null) {
				sizeSub = ImageSize;
				x = clientRec.Left + HPadding;
				y = clientRec.Top + (clientRec.Height - sizeSub.Height) / 2;
				width = sizeSub.Width;

				rect = new Rectangle(x, y, width, sizeSub.Height);
				graphics.DrawImage(Image, rect);
			}

			// Draw arrow
			sizeSub = ArrowSize;
			// Left edge of the arrow, e.g. width 120 and HPadding 8 give 120 - 1 - 8 - 12 = 99.
			int arrowX = clientRec.Width - 1 - HPadding - sizeSub.Width;
			int arrowY = clientRec.Top + (clientRec.Height - ArrowSize.Height) / 2;

			Rectangle arrowRect = new Rectangle(arrowX, arrowY, sizeSub.Width, sizeSub.Height);
			graphics.DrawImage(ImageArrow_white, arrowRect);
		}
		
		protected override void DrawText(Graphics graphics) {
			Rectangle rec;

			if (!string.IsNullOrEmpty(TextStr)) {
				rec = ClientRectangle;
				int x = rec.Left + HPadding + ImageSize.Width + ImageTextSpacing;
				Size sizeSub = ArrowSize;
				// The text rectangle ends at the arrow's left edge, so long text is laid out by
				// TextFormat inside that width instead of over the arrow.
				int width = rec.Width - 1 - HPadding - sizeSub.Width - x;
				int y = rec.Top;

				Rectangle rect = new Rectangle(x, y, width, rec.Height);
				
				graphics.DrawString(TextStr, this.Font, Brushes.White, rect, TextFormat);
			}
		}
		
		private Color GetGraphicsColor() {
			// Pressed and hover states share one colour; only the idle state is lighter.
			if (MouseDownRegion) {
				return Color.FromArgb(47, 43, 44);
			} else if (MouseInRegion) {
				return Color.FromArgb(47, 43, 44);
			}

			return Color.FromArgb(61, 57, 58);
		}

		protected override void OnMouseClick(MouseEventArgs e) {
			base.OnMouseClick(e);

			// The base handler has already run, but clicks reported outside the rounded region do
			// nothing here.
			if (!MouseInRegion)
			{
				return;
			}

			// The split sits halfway into the spacing before the arrow: with width 120, HPadding 8
			// and ImageTextSpacing 6, X below 96 raises ButtonClick and anything else opens the
			// menu.
			if ((double)(e.X) < (double)(ClientRectangle.Width - 1 - HPadding - ArrowSize.Width) - ImageTextSpacing / 2d)
			{
				// Copying to a local keeps the null check and the call on the same delegate.
				EventHandler handler = ButtonClickEvent;
				if (handler != null) {
					handler(this, EventArgs.Empty);
				}
			}
			else
			{
				ShowDropDown();
			}
		}

		public void ShowDropDown() {
			if (DropDownMenu != null) {
				// Opens aligned with the control's left edge, two pixels below its bottom.
				DropDownMenu.Show(this, 0, Height + 2);
			}
		}
		
		public override void UpdateWidth(int specMinWidth = 0, int specRWidth = 0) {
			// E.g. HPadding 8, spacing 6, no image and text measuring 50 give 16 + 6 + 12 + 50 + 4
			// = 88.
			int width = HPadding * 2;
			int imageTextSpacing = ImageTextSpacing;
			
			if (Image != null) {
				width += ImageSize.Width + ImageTextSpacing;
			}
			
			width += imageTextSpacing + ArrowSize.Width;
			
			if (!string.IsNullOrEmpty(TextStr)) {
				using (Graphics graphics = CreateGraphics()) {
					// A 1000-pixel layout width lets ordinary text measure on one line.
					SizeF sizeF = graphics.MeasureString(TextStr, Font, 1000, TextFormat);
					width += sizeF.ToSize().Width + specRWidth;
					width += 4;
				}
			}
			
			Width = width;
		}
		private void Init() {
			// Defaults are set with layout suspended, and ResumeLayout(false) does not force an
			// immediate layout pass.
			SuspendLayout();
			
			AutoScaleDimensions = new SizeF(96F, 96F);
			
			ColorStyle = ButtonColorStyle.SBlack;
			
			Name = "RoundSplitButton.cs";
			
			ResumeLayout(false);
		}
	}
}
