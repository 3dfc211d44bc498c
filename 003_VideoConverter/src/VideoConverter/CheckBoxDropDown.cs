/*
 * A two-part toggle button: the left 18-pixel strip flips CheckState on click, and the area to its
 * right opens the assigned ContextMenuStrip just below the control. Mouse movement sets the two
 * hover flags, and the CheckState and hover setters invalidate only when the value changes, so
 * OnPaint redraws just on real state changes. OnPaint chooses the state image through TheImage and
 * the arrow image by hover, and centres each at a fixed size inside its area.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using CommonUtility;

namespace VideoConverter
{
	public partial class CheckBoxDropDown
	{
		public event DropDownMenuItemSelectedEventHandler DropDownMenuSelected;

		public delegate void DropDownMenuItemSelectedEventHandler(string menuItemID);

		private static readonly SizeF ARROWIMAGENORMALSIZE = new SizeF(14.0f, 14.0f);
		private static readonly SizeF ARROWIMAGEDROPDOWNSIZE = new SizeF(8.0f, 5.0f);
		private CheckState checkState;
		private bool mouseIsOnState;
		private bool mouseIsOnArrow;
		private Image imageNormal; // Normal
		private Image imageHover; // Hover
		private Image imageDown; // Down

		// Arrow images
		private Image imageDropdownArrowNormal;

		private Image imageDropdownArrowHover;
		private Image imageDropdownArrowDown;
		private ContextMenuStrip dropDownMenu;

		public Image ImageNormal
		{
			get
			{
				return imageNormal;
			}

			set
			{
				imageNormal = value;
			}
		}

		public Image ImageHover
		{
			get
			{
				return imageHover;
			}

			set
			{
				imageHover = value;
			}
		}

		public Image ImageDown
		{
			get
			{
				return imageDown;
			}

			set
			{
				imageDown = value;
			}
		}

		public Image ImageDropdownArrowNormal
		{
			get
			{
				return imageDropdownArrowNormal;
			}

			set
			{
				imageDropdownArrowNormal = value;
			}
		}

		public Image ImageDropdownArrowHover
		{
			get
			{
				return imageDropdownArrowHover;
			}

			set
			{
				imageDropdownArrowHover = value;
			}
		}

		public Image ImageDropdownArrowDown
		{
			get
			{
				return imageDropdownArrowDown;
			}

			set
			{
				imageDropdownArrowDown = value;
			}
		}

		public CheckState CheckState
		{
			get
			{
				return checkState;
			}

			set
			{
				if ((checkState != value))
				{
					checkState = value;
					Invalidate();
				}
			}
		}

		public bool DropDownEnabled
		{
			get
			{
				return DropDownMenu is object;
			}
		}

		public ContextMenuStrip DropDownMenu
		{
			get
			{
				return dropDownMenu;
			}

			set
			{
				dropDownMenu = value;
			}
		}

		public bool MouseIsOnArrow
		{
			get
			{
				return mouseIsOnArrow;
			}

			set
			{
				if ((mouseIsOnArrow != value))
				{
					mouseIsOnArrow = value;
					Invalidate();
				}
			}
		}

		public bool MouseIsOnState
		{
			get
			{
				return mouseIsOnState;
			}

			set
			{
				if ((mouseIsOnState != value))
				{
					mouseIsOnState = value;
					Invalidate();
				}
			}
		}

		public CheckBoxDropDown()
		{
			// Used by the VS designer. Manually sets the size
			InitializeComponent();
			// The control draws everything itself; double buffering with all painting in WM_PAINT
			// keeps hover redraws from flickering.
			SetStyle(ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint, true);
			// Ensure that drop down arrow images have been loaded
			if (ImageDropdownArrowNormal == null)
			{
				ImageDropdownArrowNormal = global::VideoConverter.Properties.Resources.TagImageConvertorDropDownArrowNormal;
			}

			if (ImageDropdownArrowHover == null)
			{
				ImageDropdownArrowHover = global::VideoConverter.Properties.Resources.TagImageConvertorDropDownArrowHover;
			}

			if (ImageDropdownArrowDown == null)
			{
				ImageDropdownArrowDown = global::VideoConverter.Properties.Resources.TagImageConvertorDropDownArrowDown;
			}

			Cursor = Cursors.Hand;
		}

		/// <summary>
		/// Covers x from 18 to Width. At the designer size of 28 by 16 this is an area 10 wide
		/// starting at x 18.
		/// </summary>
		private RectangleF DropdownRectangle()
		{
			int arrowAreaWidth = 18;
			return new RectangleF(arrowAreaWidth, 0.0f, Width - arrowAreaWidth, Height);
		}

		private Image TheImage
		{
			get
			{
				// A checked state takes precedence over hover, so hovering a checked button still
				// shows ImageDown. Indeterminate falls through to the hover or normal image.
				if (CheckState == CheckState.Checked)
				{
					return ImageDown;
				}
				else if (MouseIsOnState)
				{
					return ImageHover;
				}
				else
				{
					return ImageNormal;
				}
			}
		}

		private RectangleF NormalRectangle()
		{
			return new RectangleF(0.0f, 0.0f, 18.0f, Height);
		}

		protected override void OnMouseClick(MouseEventArgs e)
		{
			// Ignore any clicks if mouse not in control area
			RectangleF normalRectangle = NormalRectangle();
			RectangleF dropdownRectangle = DropdownRectangle();
			// The state strip is tested first. RectangleF.Contains excludes the right edge, so a
			// click at x 18 falls into the drop-down area instead.
			if (normalRectangle.Contains(new PointF(e.Location.X, e.Location.Y)))
			{
				// Any state other than Unchecked, including Indeterminate, goes to Unchecked.
				CheckState = CheckState == CheckState.Unchecked ? CheckState.Checked : CheckState.Unchecked;
			}
			else if (dropdownRectangle.Contains(new PointF(e.Location.X, e.Location.Y)) && DropDownEnabled)
			{
				ContextMenuStrip menu = DropDownMenu;
				if (menu is object)
				{
					// Opens the menu one pixel below the control's bottom-left corner, in screen
					// coordinates.
					menu.Show(PointToScreen(new Point(0, Height + 1)));
				}
			}

			base.OnMouseClick(e);
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			// Clearing both flags stops a hover image from staying drawn after the pointer leaves.
			MouseIsOnArrow = false;
			MouseIsOnState = false;
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			RectangleF arect = NormalRectangle();
			MouseIsOnState = arect.Contains(new PointF(e.Location.X, e.Location.Y));
			// The !MouseIsOnState term keeps the two hover flags from being true together. The
			// flag also stays false when no menu is set, so a disabled arrow never shows its hover
			// image.
			MouseIsOnArrow = DropDownEnabled && !MouseIsOnState && DropdownRectangle().Contains(new PointF(e.Location.X, e.Location.Y));
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);       // Raises the paint event.
			// Draw the appropriate state image centred in the normal rectangle
			Image theimage = TheImage;
			if (theimage is object)
			{
				RectangleF NormalRectangle = this.NormalRectangle();
				// Centres the 14 by 14 image. At height 16 it is drawn at (2, 1) inside the
				// 18-wide strip.
				e.Graphics.DrawImage(theimage, NormalRectangle.Left + (NormalRectangle.Width - ARROWIMAGENORMALSIZE.Width) / 2.0f, NormalRectangle.Top + (NormalRectangle.Height - ARROWIMAGENORMALSIZE.Height) / 2.0f, ARROWIMAGENORMALSIZE.Width, ARROWIMAGENORMALSIZE.Height);
			}

			// Draw drop down arrow
			Image dropdownimage;
			if (MouseIsOnArrow)
			{
				dropdownimage = ImageDropdownArrowHover;
			}
			else
			{
				dropdownimage = ImageDropdownArrowNormal;
			}

			if (dropdownimage is object)
			{
				RectangleF DropdownRectangle = this.DropdownRectangle();
				// Centres the 8 by 5 arrow. At 28 by 16 the left edge is 18 + (10 - 8) / 2 = 19
				// and the top is (16 - 5) / 2 = 5.5.
				DropdownRectangle = new RectangleF(DropdownRectangle.Left + (DropdownRectangle.Width - ARROWIMAGEDROPDOWNSIZE.Width) / 2.0f, DropdownRectangle.Top + (DropdownRectangle.Height - ARROWIMAGEDROPDOWNSIZE.Height) / 2.0f, ARROWIMAGEDROPDOWNSIZE.Width, ARROWIMAGEDROPDOWNSIZE.Height);
				e.Graphics.DrawImage(dropdownimage, DropdownRectangle);

				// Grey out the arrow if no menu set
				if (!DropDownEnabled)
				{
					// The mask is filled over exactly the arrow's bounds, so the state image is
					// left untouched.
					e.Graphics.FillRectangle(ShowDisableMask.DisabledMaskBrush, DropdownRectangle);
				}
			}
		}
	}
}
