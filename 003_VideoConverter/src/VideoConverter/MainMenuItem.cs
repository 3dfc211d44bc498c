/*
 * A Windows Forms control that paints one menu entry: an optional icon on the left, a single-line
 * label, and a dark background while the pointer is over it. Mouse enter and leave set a private
 * hover flag whose setter repaints, and OnPaint reads that flag and Enabled to choose the image,
 * text brush and background. When disabled, a shared mask is painted over everything. IsChecked
 * only repaints and raises IsCheckedChanged, since OnPaint never reads it. MeasureWidth lets a
 * container size the item to its label, using the same padding and format as painting.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;
using lluGSQ4VVZC4MXxa9gT;

namespace VideoConverter
{
	[DefaultEvent("Click")]
	[DesignerGenerated]
	public class MainMenuItem : UserControl
	{
		private IContainer components;

		/// <summary>
		/// Shared by all instances; set up in the static constructor as no-wrap, no-clip,
		/// left-aligned and vertically centred.
		/// </summary>
		private static readonly StringFormat TextFormat;

		private static readonly Brush TextBrush;

		private static readonly Brush HoverTextBrush;

		private static readonly Brush HoverBackBrush;

		private Size imageSize;

		private bool isHovered;

		private bool isChecked;

		private Image hoverImage;

		private Image normalImage;

		private string textStr;

		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				// Only the designer container is disposed here; the static brushes and format
				// outlive every instance.
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			SuspendLayout();
			AutoScaleDimensions = new SizeF(96f, 96f);
			AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			BackColor = Color.Transparent;
			base.Name = (string)TPsMX64abA0ZD432xn4.a9jSINMp8p(1926);
			base.Size = new Size(200, 28);
			ResumeLayout(false);
		}

		public event EventHandler IsCheckedChanged;

		public MainMenuItem()
		{
			imageSize = new Size(18, 18);
			InitializeComponent();
			Font = new Font((string)TPsMX64abA0ZD432xn4.a9jSINMp8p(1954), 8f);
		}

		public Image HoverImage
		{
			get
			{
				return hoverImage;
			}
			set
			{
				hoverImage = value;
			}
		}

		public Size ImageSize
		{
			get
			{
				return imageSize;
			}
			set
			{
				// A zero or negative width or height is ignored and the previous size is kept.
				if (value.Width > 0 && value.Height > 0)
				{
					imageSize = value;
				}
			}
		}

		[DefaultValue(false)]
		public bool IsChecked
		{
			get
			{
				return isChecked;
			}
			set
			{
				// The comparison means assigning the current value neither repaints nor raises
				// IsCheckedChanged.
				if (isChecked != value)
				{
					isChecked = value;
					Invalidate();
					IsCheckedChanged?.Invoke(this, EventArgs.Empty);
				}
			}
		}

		private bool IsHovered
		{
			get
			{
				return isHovered;
			}
			set
			{
				if (isHovered != value)
				{
					isHovered = value;
					Invalidate();
				}
			}
		}

		public Image NormalImage
		{
			get
			{
				return normalImage;
			}
			set
			{
				normalImage = value;
			}
		}

		public string TextStr
		{
			get
			{
				return textStr;
			}
			set
			{
				textStr = value;
			}
		}

		static MainMenuItem()
		{
			TextFormat = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip);
			TextBrush = new SolidBrush(Color.White);
			HoverTextBrush = new SolidBrush(Color.White);
			HoverBackBrush = new SolidBrush(Color.FromArgb(55, 51, 52));
			TextFormat.Alignment = StringAlignment.Near;
			TextFormat.LineAlignment = StringAlignment.Center;
		}

		private Image GetCurrentImage()
		{
			// A disabled item shows the normal image even while hovered.
			if (Enabled && IsHovered)
			{
				return HoverImage;
			}
			return NormalImage;
		}

		public int MeasureWidth()
		{
			// Padding in pixels, matching the value OnPaint uses.
			int num = 8;
			Graphics graphics = CreateGraphics();
			checked
			{
				int result;
				try
				{
					Size size = graphics.MeasureString(TextStr, Font, 10000, TextFormat).ToSize();
					int width = size.Width;
					Size size2 = ImageSize;
					// Text 100 wide with an 18-pixel image gives 100 + 36 + 24 = 160; the checked
					// block throws OverflowException instead of wrapping.
					result = width + size2.Width * 2 + num * 3;
				}
				finally
				{
					if (graphics != null)
					{
						graphics.Dispose();
					}
				}
				return result;
			}
		}

		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			IsHovered = true;
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			IsHovered = false;
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			checked
			{
				base.OnPaint(e);
				if (IsHovered)
				{
					e.Graphics.FillRectangle(HoverBackBrush, ClientRectangle);
				}
				int num = 8;
				Image image = GetCurrentImage();
				if (image != null)
				{
					Size imageSize2 = ImageSize;
					// Centres the image vertically: height 28 with an 18-pixel image gives 5;
					// Math.Round rounds halves to even, so a gap of 9 gives 4.
					int num4 = (int)Math.Round((double)(Height - imageSize2.Height) / 2.0);
					Rectangle rectangle = new Rectangle(num, num4, imageSize2.Width, imageSize2.Height);
					e.Graphics.DrawImage(image, rectangle);
				}
				if (!string.IsNullOrEmpty(TextStr))
				{
					// Text begins after the left padding, the image and a second padding: 18 + 16
					// = 34.
					int num5 = ImageSize.Width + num * 2;
					int num6 = Width - ImageSize.Width + num * 3;
					Rectangle bounds = new Rectangle(num5, 0, num6, Height);
					e.Graphics.DrawString(TextStr, Font, (Enabled && IsHovered) ? HoverTextBrush : TextBrush, bounds, TextFormat);
				}
				// Painted last so the mask covers the background, image and text.
				if (!Enabled)
				{
					e.Graphics.FillRectangle(CommonUtility.ShowDisableMask.DisabledMaskBrush, ClientRectangle);
				}
			}
		}

		public void SetImages(Image normalImg, Image hoverImg)
		{
			NormalImage = normalImg;
			HoverImage = hoverImg;
		}
	}
}
