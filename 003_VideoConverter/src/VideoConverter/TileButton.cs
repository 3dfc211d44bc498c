/*
 * Draws a selectable tile with one of three images and a centered title, picked by selected,
 * hovered or normal state, and lets the user drag the parent form by holding the mouse on the
 * tile. Mouse down records where the form and the cursor start, mouse move shifts the form by the
 * cursor's offset, and mouse up ends the drag. OnClick reads the same offsets, so a press that
 * moved the form is not treated as a click. OnPaintBackground draws a 2-pixel bottom line, and
 * OnPaint draws the image and then the title in the space below it.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
	[DesignerGenerated()]
	public class TileButton : SelecTabControl
	{
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// The brushes and the string format are static, so every tile shares them; the static
		/// constructor creates them once.
		/// </summary>
		private static readonly Brush NormalTextBrush;
		private static readonly Brush HoverTextBrush;
		private static readonly Brush SelectedTextBrush;
		private static readonly StringFormat TitleFormat;
		private IContainer components;
		public TileButton() { InitializeComponent(); }
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.components = new Container();
		}
		private Size _imageSize;
		public Size ImageSize
		{
			get
			{
				return _imageSize;
			}
			set
			{
				_imageSize = value;
			}
		}
		private Image _imageHover;
		public Image ImageHover
		{
			get
			{
				return _imageHover;
			}
			set
			{
				_imageHover = value;
			}
		}
		private Image _imageNormal;
		public Image ImageNormal
		{
			get
			{
				return _imageNormal;
			}
			set
			{
				_imageNormal = value;
			}
		}
		private Image _imageSelected;
		public Image ImageSelected
		{
			get
			{
				return _imageSelected;
			}
			set
			{
				_imageSelected = value;
			}
		}
		/// <summary>
		/// Vertical position of the image from the top of the tile, exposed as rectangleScaled.
		/// </summary>
		private int _imageTop;
		public int rectangleScaled
		{
			get
			{
				return _imageTop;
			}
			set
			{
				_imageTop = value;
			}
		}
		private string _title;
		public string Title
		{
			get
			{
				return _title;
			}
			set
			{
				// Returns early when the title is unchanged, so only a real change triggers a
				// repaint.
				if (Operators.CompareString(_title, value, false) == 0)
					return;
				_title = value;
				Invalidate();
			}
		}
		static TileButton()
		{
			{
				// NoWrap keeps the title on one line, and the two alignments center it in the band
				// below the image.
				var m = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip);
				m.LineAlignment = StringAlignment.Center;
				m.Alignment = StringAlignment.Center;
				TitleFormat = m;
			}
			NormalTextBrush = new SolidBrush(AppColors.ProgramWindowBrush);
			HoverTextBrush = new SolidBrush(AppColors.LightSidbarColor);
			SelectedTextBrush = new SolidBrush(Color.FromArgb(9, 222, 222));
		}
		protected override void OnClick(EventArgs e)
		{
			// The offsets measure cursor movement since mouse down, so a move of 3 px right gives
			// _dragOffsetX 3 and suppresses the click.
			if (Math.Abs(_dragOffsetY) > 1 || Math.Abs(_dragOffsetX) > 1)
				return;
			base.OnClick(e);
		}
		protected override void OnIsSelectedChanged()
		{
			base.OnIsSelectedChanged();
			BackColor = !IsSelected ? Color.FromArgb(47, 43, 44) : Color.FromArgb(47, 43, 44);
		}

		private bool _isDragging = false;
		private int _dragOffsetX;
		private int _dragOffsetY;
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			// Dragging starts only when the tile sits on a form, but the offsets are reset on
			// every press so an earlier drag cannot suppress this click.
			var objForm = (Form)FindForm();
			if ((objForm != null))
			{
				_formStartLocation = objForm.Location;
				_mouseStartPosition = MousePosition;
				_isDragging = true;
			}
			_dragOffsetY = 0;
			_dragOffsetX = 0;
		}

		private Point _formStartLocation;
		private Point _mouseStartPosition;
		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (_isDragging)
			{
				var objForm = (Form)FindForm();
				// MousePosition is in screen coordinates, so the offset is unaffected by the form
				// moving under the cursor; a start of (100,50) and a cursor move of (+20,-5)
				// places the form at (120,45).
				Point objPoint = MousePosition;
				if ((objForm != null))
				{
					_dragOffsetX = checked(objPoint.X - _mouseStartPosition.X);
					_dragOffsetY = checked(objPoint.Y - _mouseStartPosition.Y);
					objForm.Location = checked(new Point(_formStartLocation.X + _dragOffsetX, _formStartLocation.Y + _dragOffsetY));
				}
			}
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			// The offsets are left as they are and are cleared on the next mouse down.
			_isDragging = false;
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			// Selected takes precedence over hovered, and hovered over normal; a null image leaves
			// only the title.
			Image currImage = (IsSelected ? ImageSelected : (IsHovered ? ImageHover : ImageNormal));
			Image img = currImage;
			// Centers the image horizontally, so a width of 120 and an image width of 48 give x
			// 36.
			int x = checked(Width - ImageSize.Width) / 2;
			int y;
			y = rectangleScaled;
			var imageRect = new Rectangle(x, y, ImageSize.Width, ImageSize.Height);
			if ((img != null))
				e.Graphics.DrawImage(img, imageRect);
			if (!string.IsNullOrEmpty(Title))
			{
				Brush objBrush = (IsSelected ? SelectedTextBrush : (IsHovered ? HoverTextBrush : NormalTextBrush));
				// A disabled tile uses this gray whatever its state.
				if (!Enabled)
					objBrush = new SolidBrush(Color.FromArgb(58, 62, 68));
				// With rectangleScaled 10 and an image height of 48, the title band starts at 58
				// and runs to the bottom edge.
				var objBounds = new Rectangle(0, imageRect.Bottom, Width, checked(Height - imageRect.Bottom));
				e.Graphics.DrawString(Title, Fonts.Font16, objBrush, objBounds, TitleFormat);
			}
			// The dotted outline appears only in the designer, to show the tile's bounds.
			if (DesignMode)
			{
				Pen borderPenMuted = new Pen(Color.Black);
				try
				{
					borderPenMuted.DashStyle = DashStyle.Dot;
					checked
					{
						e.Graphics.DrawRectangle(borderPenMuted, 0, 0, Width - 1, Height - 1);
					}
				}
				finally
				{
					if (borderPenMuted != null)
						((IDisposable)borderPenMuted).Dispose();
				}
			}
		}
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			base.OnPaintBackground(e);
			Rectangle objRect = ClientRectangle;
			Graphics objGraphics = e.Graphics;
			// Selected and hovered tiles share the muted border color; the line runs the full
			// width at Bottom - 1.
			if (IsSelected)
			{
				checked
				{
					objGraphics.DrawLine(new Pen(RecordBaseColors.ControlBorderMuted, 2f), new Point(0, objRect.Bottom - 1), new Point(objRect.Right - 1, objRect.Bottom - 1));
				}
			}
			else if (IsHovered)
			{
				checked
				{
					objGraphics.DrawLine(new Pen(RecordBaseColors.ControlBorderMuted, 2f), new Point(0, objRect.Bottom - 1), new Point(objRect.Right - 1, objRect.Bottom - 1));
				}
			}
			else
			{
				checked
				{
					objGraphics.DrawLine(new Pen(RecordBaseColors.SidebarSeparatorColor, 2f), new Point(0, objRect.Bottom - 1), new Point(objRect.Right - 1, objRect.Bottom - 1));
				}
			}
		}
		/// <summary>
		/// The image setters do not repaint, so this sets all three images and invalidates once.
		/// </summary>
		public void SetImages(Image imgNormal, Image imgHover, Image imgSelected)
		{
			ImageNormal = imgNormal;
			ImageHover = imgHover;
			ImageSelected = imgSelected;
			Invalidate();
		}
	}
}
