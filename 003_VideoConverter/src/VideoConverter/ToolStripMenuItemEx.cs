/*
 * A menu item that changes its text color and image as it is enabled, disabled, hovered and left.
 * The constructor sets the starting colors, font and padding. SetImages or NormalImage supplies
 * the images. The overridden enabled, mouse-enter and mouse-leave handlers then write the matching
 * color and image into the base item's ForeColor and Image.
 */
using System;
using System.Drawing;
using CommonUtility;
using System.Windows.Forms;
using Utils.WinAPI;

namespace VideoConverter
{
	public class ToolStripMenuItemEx : ToolStripMenuItem
	{
		private Color _disabledForeColor;

		private Color _normalForeColor;

		private Color _hoverForeColor;

		private Image _disabledImageEx;

		private Image _normalImage;

		private Image _hoverImage;

		public new Color ForeColor
		{
			get
			{
				return base.ForeColor;
			}
			set
			{
			}
		}

		public Color HoverForeColor
		{
			get
			{
				return _hoverForeColor;
			}
			set
			{
			}
		}

		public Image HoverImage
		{
			get
			{
				return _hoverImage;
			}
			set
			{
				_hoverImage = value;
			}
		}

		public Color NormalForeColor
		{
			get
			{
				return _normalForeColor;
			}
			set
			{
			}
		}

		public Image NormalImage
		{
			get
			{
				return _normalImage;
			}
			set
			{
				_normalImage = value;
				// A null image leaves the base Image as it was instead of clearing it.
				if (value != null)
				{
					base.Image = ((base.Enabled ? value : _disabledImageEx));
				}
			}
		}

		public ToolStripMenuItemEx()
		{
			_disabledForeColor = Color.Gray;
			_normalForeColor = Color.FromArgb(177, 177, 177);
			_hoverForeColor = Color.FromArgb(123, 77, 188);
			base.Font = Fonts.Font12;
			base.Padding = new Padding(0, 6, 0, 6);
			// Starts with the normal color, so an enabled item shows it before any hover.
			base.ForeColor = NormalForeColor;
		}

		protected override void OnEnabledChanged(EventArgs e)
		{
			base.OnEnabledChanged(e);
			base.ForeColor = (base.Enabled ? NormalForeColor : _disabledForeColor);
			if (NormalImage != null)
			{
				base.Image = ((base.Enabled ? NormalImage : _disabledImageEx));
			}
		}

		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			// Hover is ignored while disabled, so the disabled color and image stay.
			if (base.Enabled)
			{
				if (this.HoverImage != null)
				{
					base.Image = this.HoverImage;
				}
				base.ForeColor = this.HoverForeColor;
			}
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			// Guarded like OnMouseEnter, so leaving a disabled item does not bring back the normal
			// look.
			if (base.Enabled)
			{
				if (this.NormalImage != null)
				{
					base.Image = this.NormalImage;
				}
				base.ForeColor = this.NormalForeColor;
			}
		}

		public void SetImages(Image normalImg, Image hoverImg)
		{
			// NormalImage goes through its setter, which also shows the image at once. HoverImage
			// is only stored until the mouse enters.
			this.NormalImage = normalImg;
			this.HoverImage = hoverImg;
		}
	}
}
