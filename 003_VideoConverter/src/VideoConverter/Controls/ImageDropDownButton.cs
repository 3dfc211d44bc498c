/*
 * Draws and drives a button that opens a drop-down menu or a separate form from an arrow area on
 * its right edge. In split mode, the area to the left of that arrow raises ButtonClick instead.
 * The Checked state is not set by callers: it follows the menu's Opening and Closed events and the
 * form's VisibleChanged event. A mouse-down runs ShowDropDown, which uses Checked to close an open
 * drop-down or else to open one. Painting and the Get* overrides read the same Checked, hover and
 * down flags to choose colours, images and the arrow's direction.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Security.Permissions;
using System.Windows.Forms;

using Framework;
using Framework.Extension;

using Environment = System.Environment;

namespace VideoConverter.Controls {
	[DefaultProperty("Text")]
	[DefaultEvent("Click")]
	public class ImageDropDownButton : ImageCheckBox {
		[DefaultValue(false)]
		[SettingsBindable(false)]
		[Bindable(false)]
		[Browsable(false)]
		public override bool Checked {
			get { return base.Checked; }
			set {
			}
		}
		[DefaultValue(16)]public float DropDownButtonWidth { get; set; }
		[DefaultValue(6)] public float DropDownTriangleHeight { get; set; }
		[DefaultValue(ToolStripDropDownDirection.Default)] public ToolStripDropDownDirection DropDownDirection { get; set; }
		public Point DropDownPosition { get; set; }
		public Control DropDownSource { get; set; }
		private Form _DropDownForm;
		/// <summary>
		/// Assigning the same form again returns early, so the handler is never attached twice;
		/// replacing a form detaches the handler from the old one.
		/// </summary>
		public Form DropDownForm {
			get { return this._DropDownForm; }
			set {
				if (this._DropDownForm == value)
					return;
				if (this._DropDownForm != null)
					_DropDownForm.VisibleChanged -= DropDownFormOnVisibleChanged;
				this._DropDownForm = value;
				if (this._DropDownForm != null)
					_DropDownForm.VisibleChanged += DropDownFormOnVisibleChanged;
			}
		}
		public Color SeparatorLineColor { get; set; }

		[DefaultValue(false)]
		public bool ShowAsForm { get; set; }
		public ToolStripItem[] DropDownItems { get {
			if (DropDownMenu != null)
				return DropDownMenu.Items.OfType<ToolStripItem>().ToArray();
			return new ToolStripItem[0];
		} }
		/// <summary>
		/// Unlike DropDownItems, this keeps only ToolStripMenuItem entries, so separators and other
		/// item kinds are left out; both return an empty array when no menu is set.
		/// </summary>
		public ToolStripMenuItem[] DropDownMenuItems {
			get {
				if (DropDownMenu != null)
					return DropDownMenu.Items.OfType<ToolStripMenuItem>().ToArray();
				return new ToolStripMenuItem[0];
			}
		}
		private ToolStripDropDown _DropDownMenu;
		/// <summary>
		/// Moves the Opening, Closing and Closed handlers to the new menu, so Checked keeps
		/// following whichever menu is assigned.
		/// </summary>
		public ToolStripDropDown DropDownMenu {
			get { return this._DropDownMenu; }
			set {
				if (this._DropDownMenu == value)
					return;
				if (this._DropDownMenu != null) {
					_DropDownMenu.Opening -= DropDownMenuOnOpening;
					_DropDownMenu.Closing -= DropDownMenuOnClosing;
					_DropDownMenu.Closed -= DropDownMenuOnClosed;
				}
				this._DropDownMenu = value;
				if (this._DropDownMenu != null) {
					_DropDownMenu.Opening += DropDownMenuOnOpening;
					_DropDownMenu.Closing += DropDownMenuOnClosing;
					_DropDownMenu.Closed += DropDownMenuOnClosed;
				}
			}
		}
		/// <summary>
		/// A form shown through ShowDropDown marks the button checked while it is visible and
		/// unchecked once hidden.
		/// </summary>
		private void DropDownFormOnVisibleChanged(object sender, EventArgs e) {
			var form = sender as Form;
			if (form != null)
				base.Checked = form.Visible;
			Invalidate();
		}
		protected virtual void DropDownMenuOnClosed(object sender, ToolStripDropDownClosedEventArgs e) {
			base.Checked = false;
			Invalidate();
		}
		/// <summary>
		/// When the menu would auto-close because of a click or a focus change while the mouse is
		/// over this button, the close is cancelled. Checked then stays true, so the button's own
		/// mouse-down reaches ShowDropDown, which closes the menu instead of opening it again.
		/// </summary>
		protected virtual void DropDownMenuOnClosing(object sender, ToolStripDropDownClosingEventArgs e) {
			e.Cancel = (e.CloseReason == ToolStripDropDownCloseReason.AppFocusChange || 
				e.CloseReason == ToolStripDropDownCloseReason.AppClicked || 
				e.CloseReason == ToolStripDropDownCloseReason.ItemClicked) && this.RectangleToScreen(this.ClientRectangle).Contains(Control.MousePosition);
		}
		protected virtual void DropDownMenuOnOpening(object sender, CancelEventArgs e) {
			base.Checked = true;
			Invalidate();
		}
		/// <summary>
		/// Only the exact ImageDropDownButton type uses the design-mode outline; derived types
		/// return false.
		/// </summary>
		protected override bool CanDrawBackgroundDesignMode() {
			return GetType() == typeof(ImageDropDownButton);
		}
		protected override void DrawBackground(Graphics g, RectangleF rect) { 
			base.DrawBackground(g, rect);
			// A negative width makes the arrow area the right quarter of the rectangle; otherwise
			// it is the rightmost DropDownButtonWidth pixels, e.g. 100 wide with 16 gives an arrow
			// area from Right-16 to Right.
			var drop_btn_left = DropDownButtonWidth < 0 ? rect.Left + rect.Width * 0.75f : rect.Right - DropDownButtonWidth;
			var rect1 = RectangleF.FromLTRB(drop_btn_left, rect.Top, rect.Right, rect.Bottom);
			var rect2 = RectangleF.FromLTRB(rect.Left, rect.Top, rect1.Left, rect.Bottom);
			// Heights below 1 turn the arrow off (h = 0); any other value is kept at no less than
			// 1.
			var h = DropDownTriangleHeight < 1 ? 0 : DropDownTriangleHeight.Clamp(1f, float.MaxValue);
			// The separator shows only in split mode while the button is checked or not in its
			// normal state. It is as tall as the image or text plus one pixel at each end, centred
			// on the left area: with a left area 30 high and an image 16 high, it runs from y 6 to
			// y 24.
			if (SplitMode && (Checked || !IsNormal)) {
				float line_height = rect2.Height;
				if (Image != null) {
					line_height = Image.Height;
				} else if (!string.IsNullOrEmpty(Text)) {
					line_height = g.MeasureString(Text, Font).Height;
				}
				using (var pen = new Pen(SeparatorLineColor)) {
					g.DrawLine(pen, new PointF(rect1.Left, rect2.Top + (rect2.Height - line_height) / 2 - 1), new PointF(rect1.Left, rect2.Top + (rect2.Height + line_height) / 2 + 1));
				}
			}
			// With no arrow height, neither an image nor a triangle is drawn.
			if (!(h > 0))
				return;
			var image = GetDropDownButtonImage();
			if (image != null) {
				// The image is scaled to height h and keeps its aspect ratio, e.g. h 6 with an 8x4
				// image gives 12x6, centred in the arrow area.
				var size = new SizeF(h * image.Width / image.Height, h);
				g.DrawImage(image, Rectangle.Round(new RectangleF(new PointF(rect1.Left + (rect1.Width - size.Width) / 2, rect1.Top + (rect1.Height - size.Height) / 2), size)));
				return;
			}
			// The triangle is drawn at half opacity when disabled.
			using (var brush = new SolidBrush(Color.FromArgb(Disabled || !Enabled ? 128 : 255, SystemColors.ControlDarkDark))) {
				// The triangle is 2h wide and h tall and points down. With an arrow area at x 84,
				// 16 wide and 24 high, and h 6, the points are (86,9), (98,9) and (92,15).
				var p1 = new PointF(rect1.Left + rect1.Width / 2 - h, rect1.Top + (rect1.Height - h) / 2);
				var p2 = new PointF(rect1.Left + rect1.Width / 2 + h, rect1.Top + (rect1.Height - h) / 2);
				var p3 = new PointF(rect1.Left + rect1.Width / 2, rect1.Top + (rect1.Height + h) / 2);
				// If the right corner would pass the area's edge, all three points shift left by
				// the same amount so that corner sits at Right-1.
				if (p2.X > rect1.Right) {
					var off = rect1.Right - 1 - p2.X;
					p1.X += off; p2.X += off; p3.X += off;
				}
				g.FillPolygon(brush, new[] { p1, p2, p3 });
			}
		}

		protected override void DrawBackgroundDesignMode(Graphics g, RectangleF rect) {
			// Without a BorderColor, the design-time outline is red when checked and green when
			// not.
			using (var pen = new Pen(BorderColor.IsEmpty ? (Checked ? Color.Red : Color.Green) : BorderColor)) {
				using (var b = new SolidBrush(BackColor)) {
					g.DrawRoundRectangle(new RoundRectangleArgs() {
						Rectangle = rect,
						CornerRadius = CornerRadius,
						BackgroundBrush = b,
						DrawBackground = !b.Color.IsEmpty,
						BorderPen = pen,
						DrawBorder = !pen.Color.IsEmpty,
						ScaleX = 0,
						ScaleY = 1
					});
				}
				var drop_btn_left = DropDownButtonWidth < 0 ? rect.Left + rect.Width * 0.75f : rect.Right - DropDownButtonWidth;
				var rect1 = RectangleF.FromLTRB(drop_btn_left, rect.Top, rect.Right, rect.Bottom);
				var h = DropDownTriangleHeight < 1 ? 0 : DropDownTriangleHeight.Clamp(1f, float.MaxValue);
				g.DrawLine(pen, new PointF(rect1.Left, rect1.Top), new PointF(rect1.Left, rect1.Bottom - 1));

				PointF p1, p2, p3;
				// With the arrow turned off, a 4-pixel marker is drawn near the top centre of the
				// whole rectangle instead. inv flips it: unchecked points run from y top+6 to
				// top+10, pointing down, and checked points run the other way, pointing up.
				if (h <= 0) {
					var size = 4f;
					var inv = Checked ? -0.5f : 0.5f;
					p1 = new PointF(rect.Left + rect.Width / 2 - size, rect.Top + size * 2 - size * inv);
					p2 = new PointF(rect.Left + rect.Width / 2 + size, rect.Top + size * 2 - size * inv);
					p3 = new PointF(rect.Left + rect.Width / 2, rect.Top + size * 2 + size * inv);
				} else {
					// offset -1 mirrors the triangle vertically, so a checked button's arrow
					// points up.
					int offset = Checked ? -1 : 1;
					p1 = new PointF(rect1.Left + rect1.Width / 2 - h, rect1.Top + (rect1.Height - h * offset) / 2);
					p2 = new PointF(rect1.Left + rect1.Width / 2 + h, rect1.Top + (rect1.Height - h * offset) / 2);
					p3 = new PointF(rect1.Left + rect1.Width / 2, rect1.Top + (rect1.Height + h * offset) / 2);
					if (p2.X > rect1.Right) {
						var offsetX = rect1.Right - 1 - p2.X;
						p1.X += offsetX; p2.X += offsetX; p3.X += offsetX;
					}
				}
				g.DrawPolygon(pen, new[] { p1, p2, p3 });
			}
		}
		/// <summary>
		/// Priority is disabled, then checked or pressed, then hover, then normal. An empty down
		/// colour falls back to hover, and any empty result falls back to NormalBackColor. The
		/// other Get* overrides below use the same order.
		/// </summary>
		protected override Color GetBackColor() {
			Color color;
			if (Disabled || !Enabled) {
				color = DisableBackColor;
			} else if (Checked || IsDown) {
				color = DownBackColor.IsEmpty ? HoverBackColor : DownBackColor;
			} else if (IsHover) {
				color = HoverBackColor;
			} else {
				color = NormalBackColor;
			}
			return color.IsEmpty ? NormalBackColor : color;
		}
		protected override Color GetBorderColor() {
			Color color;
			if (Disabled || !Enabled) {
				color = DisableBorderColor;
			} else if (Checked || IsDown) {
				color = DownBorderColor.IsEmpty ? HoverBorderColor : DownBorderColor;
			} else if (IsHover) {
				color = HoverBorderColor;
			} else {
				color = NormalBorderColor;
			}
			return color.IsEmpty ? NormalBorderColor : color;
		}
		protected override Image GetBackgroundImage() {
			Image image;
			if (Disabled || !Enabled) {
				image = DisableBackgroundImage;
			} else if (Checked || IsDown) {
				image = DownBackgroundImage ?? HoverBackgroundImage;
			} else if (IsHover) {
				image = HoverBackgroundImage;
			} else {
				image = NormalBackgroundImage;
			}
			// When the chosen state has no image, the normal one is used, and if that is also
			// null, the base class's image is used.
			if (image == null) {
				image = NormalBackgroundImage;
			}
			return image ?? base.GetBackgroundImage();
		}
		protected override Image GetImage() {
			Image image;
			if (Disabled || !Enabled) {
				image = DisableImage;
			} else if (Checked || IsDown) {
				image = DownImage ?? HoverImage;
			} else if (IsHover) {
				image = HoverImage;
			} else {
				image = NormalImage;
			}
			if (image == null) {
				image = NormalImage;
			}
			return image ?? base.GetImage();
		}
		protected override Color GetForeColor() {
			Color color;
			if (Disabled || !Enabled) {
				color = DisableForeColor;
			} else if (Checked || IsDown) {
				color = DownForeColor.IsEmpty ? HoverForeColor : DownForeColor;
			} else if (IsHover) {
				color = HoverForeColor;
			} else {
				color = NormalForeColor;
			}
			return color.IsEmpty ? NormalForeColor : color;
		}
		/// <summary>
		/// When checked without its own checked image, the unchecked image (down, then hover, then
		/// normal) is turned upside down by Rotate180FlipX, so the arrow points the other way.
		/// Without an explicit disabled image, the matching normal image passed through
		/// AlphaImage(128f) is used; the two _Has flags decide which.
		/// </summary>
		protected virtual Image GetDropDownButtonImage() {
			Image image;
			if (Checked) {
				if (Disabled || !Enabled) {
					image = _HasDisableDropDownButtonImageChecked ? DisableDropDownButtonImageChecked : NormalDropDownButtonImageChecked.AlphaImage(128f);
					if (image == null) {
						image = NormalDropDownButtonImageChecked ?? (DownDropDownButtonImage ?? HoverDropDownButtonImage ?? NormalDropDownButtonImage).RotateFlipImage(RotateFlipType.Rotate180FlipX);
					}
				} else {
					image = NormalDropDownButtonImageChecked ?? (DownDropDownButtonImage ?? HoverDropDownButtonImage ?? NormalDropDownButtonImage).RotateFlipImage(RotateFlipType.Rotate180FlipX);
				}
			} else if (Disabled || !Enabled) {
				image = _HasDisableDropDownButtonImage ? DisableDropDownButtonImage : NormalDropDownButtonImage.AlphaImage(128f);
			} else if (IsDown) {
				image = DownDropDownButtonImage ?? HoverDropDownButtonImage;
			} else if (IsHover) {
				image = HoverDropDownButtonImage;
			} else {
				image = NormalDropDownButtonImage;
			}
			// As a last resort, the normal image is used, and then the checked one, so an image
			// set for only one state still appears in the other.
			return image ?? NormalDropDownButtonImage ?? NormalDropDownButtonImageChecked;
		}
		/// <summary>
		/// Re-declared so its default value is MiddleLeft, the value set in InitializeComponent.
		/// </summary>
		[DefaultValue(ContentAlignment.MiddleLeft)]
		[Category("Appearance")]
		[Localizable(true)]
		public new ContentAlignment ImageAlign {
			get { return base.ImageAlign; }
			set { base.ImageAlign = value; }
		}
		protected override void OnMouseDown(MouseEventArgs mevent) {
			// A disabled button returns before base.OnMouseDown, so the press is not passed on.
			if (Disabled)
				return;
			var p = PointToClient(Control.MousePosition);
			var buttons = Control.MouseButtons;
			var client_rect = this.ClientRectangle;
			var rect = Rectangle.FromLTRB(client_rect.Left + PaddingExtra.Left, client_rect.Top + PaddingExtra.Top, client_rect.Right - PaddingExtra.Right, client_rect.Bottom - PaddingExtra.Bottom);
			// Here the split is measured inside PaddingExtra. A width of zero or less makes the
			// arrow area the right quarter.
			var drop_btn_left = DropDownButtonWidth > 0 ? rect.Right - DropDownButtonWidth : rect.Left + rect.Width * 0.75f;
			var rect1 = RectangleF.FromLTRB(drop_btn_left, rect.Top, rect.Right, rect.Bottom);
			var rect2 = RectangleF.FromLTRB(rect.Left, rect.Top, rect1.Left, rect.Bottom);
			// In split mode, a press left of the arrow raises ButtonClick with a click count of 1.
			// Otherwise the whole button opens the drop-down.
			if (rect2.Contains((PointF)p)) {
				if (SplitMode) {
					OnButtonClick(new MouseEventArgs(buttons, 1, p.X, p.Y, 0));
				} else {
					ShowDropDown();
				}
			} else if (rect1.Contains((PointF)p)) {
				ShowDropDown();
			}
			base.OnMouseDown(mevent);
		}
		/// <summary>
		/// Acts as a toggle. While checked, it hides the form and closes the menu. Otherwise it
		/// shows DropDownForm (only with ShowAsForm set), owned by the parent form and activated,
		/// or else shows the menu.
		/// </summary>
		public void ShowDropDown() {
			if (Checked) {
				if (DropDownForm != null)
					DropDownForm.Hide();
				if (DropDownMenu != null)
					DropDownMenu.Close();
				return;
			}
			var owner = FindForm();
			Form form = null;
			if (ShowAsForm) {
				form = DropDownForm;
			}
			if (form != null) {
				form.Show(owner);
				form.Activate();
				return;
			}
			// With no form to show and no menu, nothing happens.
			if (DropDownMenu == null)
				return;

			Control source = DropDownSource ?? this;
			var direction = DropDownDirection;
			var point = DropDownPosition;
			// Automatic placement is used only with no explicit source, the Default direction and
			// a parent form. The button's screen centre is compared with the form's centre, and
			// the menu opens toward the middle of the form; a tie on either axis picks Right or
			// Below.
			if (DropDownSource == null && direction == ToolStripDropDownDirection.Default && owner != null) {
				var rect1 = owner.Bounds;
				var p2 = new Point((int)Math.Round(rect1.Left + rect1.Width / 2d), (int)Math.Round(rect1.Top + rect1.Height / 2d));
				var p1 = PointToScreen(new Point((int)Math.Round(Width / 2d), (int)Math.Round(Height / 2d)));
				var ss = DropDownMenu.GetPreferredSize(Size.Empty);
				var offset = 2;
				rect1.Inflate(-offset, -offset);
				var rect2 = RectangleToClient(rect1);
				if (p1.X > p2.X) {
					// For the Left directions, the point is the menu's right edge. With a button
					// 40 wide and a menu 120 wide, 20 + 60 = 80 centres the menu on the button,
					// unless the form's inner edge (inset by 2 pixels) is closer.
					var minX = (int)Math.Round(Math.Min(Width / 2d + ss.Width / 2d, rect2.Right));
					if (p1.Y > p2.Y) {
						direction = ToolStripDropDownDirection.AboveLeft;
						// Above opens 2 pixels over the top and Below 2 pixels under the bottom,
						// both adjusted by PaddingExtra.
						point = new Point(minX, -2 + PaddingExtra.Top);
					} else {
						direction = ToolStripDropDownDirection.BelowLeft;
						point = new Point(minX, Height + 2 - PaddingExtra.Bottom);
					}
				} else {
					// Mirror of the case above: the left edge is placed so the menu is centred on
					// the button, but not to the left of the form's inner edge.
					var maxX = (int)Math.Round(Math.Max(Width / 2d - ss.Width / 2d, rect2.Left));
					if (p1.Y > p2.Y) {
						direction = ToolStripDropDownDirection.AboveRight;
						point = new Point(maxX, -2 + PaddingExtra.Top);
					} else {
						direction = ToolStripDropDownDirection.BelowRight;
						point = new Point(maxX, Height + 2 - PaddingExtra.Bottom);
					}
				}
			}
			DropDownMenu.Show(source, point, direction);
		}
		public event MouseEventHandler ButtonClick;
		protected virtual void OnButtonClick(MouseEventArgs e) {
			ButtonClick.Raise(this, e);
		}

		/// <summary>
		/// Returns Text and TooltipText in every state, including when checked.
		/// </summary>
		protected override string GetText() {
			return Text;
		}

		protected override string GetTooltipText() {
			return TooltipText;
		}

		public ImageDropDownButton() {
			// The defaults the designer leaves out (see their DefaultValue attributes).
			DropDownButtonWidth = 16;
			DropDownTriangleHeight = 6;
			InitializeComponent();
		}

		/// <summary>
		/// Clears the flat appearance's border and its hover, press and checked colours, so they
		/// add nothing of their own.
		/// </summary>
		private void InitializeComponent() {
			SuspendLayout();
			FlatButtonAppearance FlatButtonApp = FlatAppearance;
			FlatButtonApp.BorderColor = Color.FromArgb(0, 0, 0, 0);
			FlatButtonApp.BorderSize = 0;
			FlatButtonApp.CheckedBackColor = Color.Transparent;
			FlatButtonApp.MouseDownBackColor = Color.Transparent;
			FlatButtonApp.MouseOverBackColor = Color.Transparent;
			ImageAlign = ContentAlignment.MiddleLeft;
			ResumeLayout(false);
		}
		[DefaultValue(false)]
		public bool SplitMode { get; set; }
		#region Background

		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Color HoverBackColorChecked { get; set; }

		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Image HoverBackgroundImageChecked { get; set; }

		public Image HoverDropDownButtonImage { get; set; }
		public Image NormalDropDownButtonImage { get; set; }
		public Image NormalDropDownButtonImageChecked { get; set; }
		public Image DownDropDownButtonImage { get; set; }

		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Color DownBackColorChecked { get; set; }

		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Image DownBackgroundImageChecked { get; set; }

		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Color NormalBackColorChecked { get; set; }

		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Image NormalBackgroundImageChecked { get; set; }

		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Color DisableBackColorChecked { get; set; }

		[SettingsBindable(false)]
		[Bindable(false)]
		[Browsable(false)]
		public Image DisableBackgroundImageChecked { get; set; }

		#endregion
		#region Border
		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Color HoverBorderColorChecked { get; set; }
		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Color DownBorderColorChecked { get; set; }
		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Color NormalBorderColorChecked { get; set; }
		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Color DisableBorderColorChecked { get; set; }

		#endregion
		#region Image
		[SettingsBindable(false)]
		[Bindable(false)]
		[Browsable(false)]
		public Image HoverImageChecked { get; set; }
		[SettingsBindable(false)]
		[Bindable(false)]
		[Browsable(false)]
		public Image DownImageChecked { get; set; }
		[SettingsBindable(false)]
		[Bindable(false)]
		[Browsable(false)]
		public Image NormalImageChecked { get; set; }
		[SettingsBindable(false)]
		[Bindable(false)]
		[Browsable(false)]
		public Image DisableImageChecked { get; set; }

		#endregion
		#region Foreground

		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Color HoverForeColorChecked { get; set; }

		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Color DownForeColorChecked { get; set; }

		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Color NormalForeColorChecked { get; set; }

		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public Color DisableForeColorChecked { get; set; }

		#endregion
		#region Misc

		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public string TextChecked { get; set; }



		[SettingsBindable(false)]
		[Browsable(false)]
		[Bindable(false)]
		public string TooltipTextChecked { get; set; }

		#endregion

		private bool _HasDisableDropDownButtonImage;
		private bool _HasDisableDropDownButtonImageChecked;
		private Image _DisableDropDownButtonImage;
		private Image _DisableDropDownButtonImageChecked;
		/// <summary>
		/// The flag records whether an explicit disabled image exists; GetDropDownButtonImage reads
		/// it to choose this image over a faded normal one.
		/// </summary>
		public Image DisableDropDownButtonImage {
			get { return _DisableDropDownButtonImage; }
			set {
				_DisableDropDownButtonImage = value;
				_HasDisableDropDownButtonImage = DisableDropDownButtonImage != null;
			}
		}
		public Image DisableDropDownButtonImageChecked {
			get { return _DisableDropDownButtonImageChecked; }
			set {
				_DisableDropDownButtonImageChecked = value;
				_HasDisableDropDownButtonImageChecked = DisableDropDownButtonImageChecked != null;
			}
		}
		/// <summary>
		/// Widens the base preferred size by the arrow area, so text and image keep their room.
		/// </summary>
		public override Size GetPreferredSize(Size proposedSize) {
			var size = base.GetPreferredSize(proposedSize);
			return new Size(size.Width + GetDropDownButtonWidth(size), size.Height);
		}
		private int GetDropDownButtonWidth(Size size) {
			// A positive width is added as is. Zero or less adds a third of the base width, e.g.
			// 90 wide gives +30.
			return Convert.ToInt32(DropDownButtonWidth <= 0 ? size.Width / 3f : DropDownButtonWidth);
		}

	}
}
