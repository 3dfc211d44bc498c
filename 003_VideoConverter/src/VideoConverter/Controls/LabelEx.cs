using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Reflection;
using System.Windows.Forms;

using CommonUtility;
using Framework.Extension;

namespace VideoConverter.Controls {
	/// <summary>
	/// Represents a standard label with optional border sides and rounded corners.
	/// </summary>
	public class LabelEx : Label {
		private static readonly MethodInfo OnPaintBackgroundMethod;
		private static readonly MethodInfo GetPreferredSizeMethod;
		private static readonly FieldInfo noAutoSizeField;

		public LabelEx() {
			// This sets the inherited Label color, not the shadowing property declared below. Both
			// must start transparent.
			base.BackColor = Color.Transparent;
			this.Initialize();
			this.Font = Fonts.Font12;
			this.ResizeRedraw = true;
			this.DoubleBuffered = true;
			this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			this.SetStyle(ControlStyles.Opaque, false);
		}

		private void Initialize() {
			this.SuspendLayout();

			this.BackColor = Color.Transparent;
			this.BackgroundImageLayout = ImageLayout.Center;
			this.FlatStyle = FlatStyle.Flat;
			this.Margin = new Padding(0);
			this.UseCompatibleTextRendering = true;

			this.ResumeLayout(false);
		}

		/// <summary>
		/// Gets or sets the background color for the control.
		/// </summary>
		[DefaultValue(typeof(Color), "Transparent"), Bindable(true), Category("Appearance")]
		public new Color BackColor { get; set; }

		/// <summary>
		/// Gets or sets the border color for the control.
		/// </summary>
		[Category("Appearance"), DefaultValue(typeof(Color), ""), Bindable(true)]
		public Color BorderColor { get; set; }

		/// <summary>
		/// Gets or sets the border sides for the control.
		/// </summary>
		public AnchorStyles BorderSides { get; set; }
		
		/// <summary>
		/// Gets or sets the border thickness for the control.
		/// </summary>
		[DefaultValue(0), Category("Appearance"), Bindable(true)]
		public int BorderThickness { get; set; }

		/// <summary>
		/// Gets or sets the corner radius of the control.
		/// </summary>
		[DefaultValue(typeof(ArcRadiusF), "0,0,0,0"), Category("Appearance"), Bindable(true)]
		public ArcRadiusF CornerRadius { get; set; }

		/// <remarks>
		/// Clips children and siblings, and sets the transparent extended style of the control when requested.
		/// </remarks>
		protected override CreateParams CreateParams {
			get {
				var cp = base.CreateParams;

				cp.Style |= 0x02000000 /*WS_CLIPCHILDREN*/ |
							0x04000000 /*WS_CLIPSIBLINGS*/;

				if (DesignMode == false) {
					// 0x20 is WS_EX_TRANSPARENT. It is skipped in the designer so the control
					// stays selectable there. The style is read only when the handle is created,
					// so changing ExStyleTransparent later has no effect until the handle is
					// recreated.
					cp.ExStyle |= ExStyleTransparent ? 0x00000020 : 0;
				}

				return cp;
			}
		}

		/// <summary>
		/// Gets or set the cursor for the control.
		/// </summary>
		public Cursor CursorDefault { get; set; }

		protected override Cursor DefaultCursor {
			get {
				// A null CursorDefault falls back to the Label default.
				return CursorDefault ?? base.DefaultCursor;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating where the extended style is transparent or not.
		/// </summary>
		/// <remarks>
		/// Do not set the value to true when other controls are added to this parent
		/// control otherwise the added control will not draw on this control.
		/// </remarks>
		public bool ExStyleTransparent { get; set; }

		protected override bool ShowFocusCues {
			get {
				return false;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the control supports rendering
		/// text using GDI+ and GDI.  This is actually a wrapper for the 
		/// inherited UseCompatibleTextRendering property from Label.
		/// </summary>
		[Bindable(true), Category("Behavior"), DefaultValue(true)]
		public new bool UseCompatibleTextRendering {
			get { return base.UseCompatibleTextRendering; }
			set { base.UseCompatibleTextRendering = value; }
		}

		/// <summary>
		/// Causes static initialization to occur before any instances of the widget,
		/// but after the base class static constructor.
		/// </summary>
		static LabelEx() {
			OnPaintBackgroundMethod = typeof(Label).GetMethod("OnPaintBackground", BindingFlags.NonPublic | BindingFlags.Instance, null, new Type[] { typeof(PaintEventArgs) }, null);
			GetPreferredSizeMethod = typeof(Label).GetMethod("CreateStringFormat", BindingFlags.NonPublic | BindingFlags.Instance, null, Type.EmptyTypes, null);
			noAutoSizeField = typeof(Label).GetField("noAutoSize", BindingFlags.NonPublic | BindingFlags.Instance);
		}

		private static Rectangle DeflateRect(Rectangle rect, Padding padding) {
			return new Rectangle(rect.X + padding.Left, rect.Y + padding.Top, rect.Width - padding.Horizontal, rect.Height - padding.Vertical);
		}

		protected override void OnPaint(PaintEventArgs e) {
			var cornerRadius = this.CornerRadius;
			// The shadowing BackColor holds the requested color. The inherited one drives the base
			// background fill. With rounded corners the base fill is cleared to Empty so it cannot
			// paint the square corners outside the arc, and the round rectangle paints the color
			// instead.
			base.BackColor = cornerRadius.IsEmpty ? this.BackColor : Color.Empty;

			var clientRect = this.ClientRectangle;
			// Label's background painter is invoked through reflection before the
			// image and text, so they draw on top of it.
			OnPaintBackgroundMethod.Invoke(this, new object[] { e });
			ImageAnimator.UpdateFrames(this.Image);

			Rectangle paintingRect = DeflateRect(clientRect, this.Padding);
			Image image = this.Image;

			if (image != null) {
				this.DrawImage(e.Graphics, image, paintingRect, this.RtlTranslateAlignment(this.ImageAlign));
			}

			if (this.AutoEllipsis) {
				Size preferredSize = this.GetPreferredSize(new Size(clientRect.Width, clientRect.Height));
				// The flag is true only when the client area is smaller than the preferred size in
				// either dimension. For example, a 100x20 client with a preferred size of 120x20
				// gives true.
				noAutoSizeField.SetValue(this, clientRect.Width < preferredSize.Width || clientRect.Height < preferredSize.Height);
			} else {
				noAutoSizeField.SetValue(this, false);
			}

			var rect = clientRect;
			var gfx = e.Graphics;
			gfx.SmoothingMode = SmoothingMode.AntiAlias;

			if (!this.CornerRadius.IsEmpty) {
				// A thickness of zero or less still draws a 1-pixel pen.
				using (var border = new Pen(this.BorderColor, this.BorderThickness <= 0 ? 1 : this.BorderThickness))
				using (var backBrush = new SolidBrush(this.BackColor)) {
					var rnd_rect = new RoundRectangleArgs();
					rnd_rect.Rectangle = rect;
					rnd_rect.CornerRadius = this.CornerRadius;
					// An Empty color skips that part. With the default Empty BorderColor, no
					// rounded outline is drawn.
					rnd_rect.DrawBackground = !backBrush.Color.IsEmpty;
					rnd_rect.BackgroundBrush = backBrush;
					rnd_rect.DrawBorder = !border.Color.IsEmpty;
					rnd_rect.BorderPen = border;
					rnd_rect.ScaleX = 0f;
					rnd_rect.ScaleY = 1f;
					GraphicsExt.DrawRoundRectangle(gfx, rnd_rect);
				}
			} else if (!this.BorderColor.IsEmpty && BorderSides != AnchorStyles.None) {
				using (var borderSide = new Pen(this.BorderColor, this.BorderThickness <= 0 ? 1 : this.BorderThickness)) {
					if ((BorderSides & AnchorStyles.Left) == AnchorStyles.Left) {
						// Right and Bottom are exclusive edges, so the last visible pixel is at
						// Right - 1 and Bottom - 1. For example, a width of 50 draws the right
						// line at x = 49.
						gfx.DrawLine(borderSide, new Point(0, 0), new Point(0, rect.Bottom - 1));
					}

					if ((BorderSides & AnchorStyles.Right) == AnchorStyles.Right) {
						gfx.DrawLine(borderSide, new Point(rect.Right - 1, 0), new Point(rect.Right - 1, rect.Bottom - 1));
					}

					if ((BorderSides & AnchorStyles.Top) == AnchorStyles.Top) {
						gfx.DrawLine(borderSide, new Point(0, 0), new Point(rect.Right - 1, 0));
					}

					if ((BorderSides & AnchorStyles.Bottom) == AnchorStyles.Bottom) {
						gfx.DrawLine(borderSide, new Point(0, rect.Bottom - 1), new Point(rect.Right - 1, rect.Bottom - 1));
					}
				}
			}

			// The returned format is owned here and is disposed in the finally block, even if
			// drawing throws.
			var textFormat = GetPreferredSizeMethod.Invoke(this, new object[0]) as StringFormat;
			try {
				// Disabled text keeps ForeColor but drops it to half opacity (alpha 128 of 255)
				// instead of using the system grey.
				using (Brush textBrush = new SolidBrush(Color.FromArgb(this.Enabled ? 255 : 128, this.ForeColor))) {
					// Fonts of 12 points or smaller keep the current hint. Larger fonts
					// temporarily switch to grid-fitted antialiasing.
					if (this.Font.SizeInPoints <= 12) {
						gfx.DrawString(this.Text, this.Font, textBrush, paintingRect, textFormat);
					} else {
						var hint = gfx.TextRenderingHint;
						gfx.TextRenderingHint = TextRenderingHint.AntiAliasGridFit;
						gfx.DrawString(this.Text, this.Font, textBrush, paintingRect, textFormat);
						// The Graphics object belongs to the paint event, so its hint is put back
						// for any later drawing.
						gfx.TextRenderingHint = hint; // restore the previous hint
					}
				}
			} finally {
				if (textFormat != null) {
					textFormat.Dispose();
				}
			}
		}

		protected override void OnTextChanged(EventArgs e) {
			base.OnTextChanged(e);
			// This repaints right away instead of waiting for the next queued paint.
			this.Update();
		}

		public void PerformClick() {
			this.OnClick(EventArgs.Empty);
		}

		protected override void WndProc(ref Message m) {
			base.WndProc(ref m);

			// WM_NCHITTEST is answered first by the base class. The result is then replaced with
			// HTTRANSPARENT (-1), so mouse input goes to the window underneath. This happens only
			// at run time and only when ExStyleTransparent is set.
			if (m.Msg == 0x0084 /*WM_NCHITTEST */ && DesignMode == false && ExStyleTransparent) {
				m.Result = (IntPtr)(-1);
			}
		}
	}
}
