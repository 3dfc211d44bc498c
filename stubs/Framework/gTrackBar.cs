// Stand-in for the missing UI library "Framework" (Framework.Controls.Component.gTrackBar): a skinnable track bar.
// Written from the callers in VideoConverter (CustTrackBar derives from it); only the members they use.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Framework.Controls.Component.gTrackBar
{
	/// <summary>
	/// Provides imitations of a skinnable track bar and its helpers: tick and brush style enums, a
	/// two-colour gradient pair, a BindingList that sorts by Comparer&lt;T&gt;.Default with the
	/// given property ignored, and the gTrackBar control. The control clamps Value to
	/// MinValue..MaxValue and raises ValueChanged only when the clamped value differs from the old
	/// one. It paints the track and thumb from the value's fraction of that range. Mouse presses,
	/// drags and arrow or page keys change Value, followed by CustomScrollChange. Derived bars hook
	/// in through DrawClipRanges when painting and SetClipRangesRect on resize.
	/// </summary>
	public enum eTickType { None, Middle, UpLeft, DownRight, Both }

	public enum eBrushStyle { Solid, Linear, Image }

	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class ColorLinearGradient
	{
		public Color ColorA { get; set; } = Color.Gray;
		public Color ColorB { get; set; } = Color.Gray;
	}

	/// <summary>A BindingList that sorts its items by their own order (Comparer&lt;T&gt;.Default); the property is not used.</summary>
	public class SortableBindingList<T> : BindingList<T>
	{
		private bool sorted;

		private ListSortDirection direction;

		protected override bool SupportsSortingCore => true;

		protected override bool IsSortedCore => sorted;

		protected override ListSortDirection SortDirectionCore => direction;

		protected override void ApplySortCore(PropertyDescriptor prop, ListSortDirection direction)
		{
			var items = (System.Collections.Generic.List<T>)Items;
			items.Sort(System.Collections.Generic.Comparer<T>.Default);
			if (direction == ListSortDirection.Descending)
				items.Reverse();
			this.direction = direction;
			sorted = true;
			OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
		}

		protected override void RemoveSortCore()
		{
			sorted = false;
		}
	}

	/// <summary>A horizontal or vertical track with a draggable slider; the part below Value is drawn in SliderColorLow, the rest in SliderColorHigh.</summary>
	[DefaultEvent("ValueChanged")]
	public class gTrackBar : UserControl
	{
		public enum eValueDivisor { e1 = 1, e10 = 10, e100 = 100, e1000 = 1000 }

		private int value, minValue, maxValue = 100;
		private bool dragging;

		public gTrackBar()
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
		}

		public event EventHandler ValueChanged;
		/// <summary>Raised when the user moves the slider (mouse or keys).</summary>
		public event EventHandler CustomScrollChange;

		public int Value
		{
			get { return value; }
			set
			{
				int v = Math.Max(minValue, Math.Min(maxValue, value));
				if (v == this.value) return;
				this.value = v;
				ValueAdjusted = v / (float)ValueDivisor;
				Invalidate();
				ValueChanged?.Invoke(this, EventArgs.Empty);
			}
		}

		public int MinValue { get { return minValue; } set { minValue = value; if (maxValue < value) maxValue = value; if (this.value < value) Value = value; Invalidate(); } }
		public int MaxValue { get { return maxValue; } set { maxValue = value; if (minValue > value) minValue = value; if (this.value > value) Value = value; Invalidate(); } }
		public int ChangeSmall { get; set; } = 1;
		public int ChangeLarge { get; set; } = 10;
		public int ChangeLargeLarge { get; set; } = 100;

		public Orientation Orientation { get; set; }
		public Size SliderSize { get; set; } = new Size(10, 10);
		public float SliderWidthLow { get; set; } = 2f;
		public float SliderWidthHigh { get; set; } = 2f;
		public int SliderIndentAdjust { get; set; }
		public Image SliderImage { get; set; }
		public Image SliderImageLow { get; set; }
		public Image SliderImageHigh { get; set; }
		public eBrushStyle SliderBrushStyle { get; set; }
		public ColorLinearGradient SliderColorLow { get; set; } = new ColorLinearGradient { ColorA = Color.DarkOrange, ColorB = Color.DarkOrange };
		public ColorLinearGradient SliderColorHigh { get; set; } = new ColorLinearGradient();
		public Rectangle SliderScaleRectangle { get; set; }

		public eTickType TickType { get; set; }
		public Color TickColor { get; set; }
		public float TickThickness { get; set; } = 1f;
		public string Label { get; set; }
		public Font LabelFont { get; set; }
		public bool FloatValue { get; set; }
		public Font FloatValueFont { get; set; }
		public float ValueAdjusted { get; set; }
		public Font ValueBoxFont { get; set; }
		public eValueDivisor ValueDivisor { get; set; } = eValueDivisor.e1;
		public string ValueStrFormat { get; set; }
		public bool JumpToMouse { get; set; }
		public bool ShowFocus { get; set; }
		public bool UpDownShow { get; set; }
		public bool BorderShow { get; set; }
		public Color ArrowColorUp { get; set; }
		public Color ArrowColorDown { get; set; }

		private bool Horizontal => Orientation == Orientation.Horizontal;

		/// <summary>Half the slider extent along the track, the margin kept at each end.</summary>
		public int HalfRoundWidth => (Horizontal ? SliderSize.Width : SliderSize.Height) / 2;

		/// <summary>The track area in which the slider centre moves.</summary>
		public Rectangle RectSlider
		{
			get
			{
				var r = ClientRectangle;
				int half = HalfRoundWidth + Math.Max(0, SliderIndentAdjust + 5);
				return Horizontal ? Rectangle.FromLTRB(r.Left + half, r.Top, Math.Max(r.Left + half + 1, r.Right - half), r.Bottom)
					: Rectangle.FromLTRB(r.Left, r.Top + half, r.Right, Math.Max(r.Top + half + 1, r.Bottom - half));
			}
		}

		private float Fraction => maxValue == minValue ? 0f : (value - minValue) / (float)(maxValue - minValue);

		/// <summary>Paints in the clip-range layer; overridden by derived bars.</summary>
		protected virtual void DrawClipRanges(Graphics g) { }

		/// <summary>Re-measures the clip-range rectangles; overridden by derived bars.</summary>
		protected virtual void SetClipRangesRect() { }

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			SetClipRangesRect();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			var g = e.Graphics;
			g.SmoothingMode = SmoothingMode.AntiAlias;
			var track = RectSlider;
			float pos;
			RectangleF low, high;
			if (Horizontal)
			{
				float cy = track.Top + track.Height / 2f;
				pos = track.Left + track.Width * Fraction;
				low = new RectangleF(track.Left, cy - SliderWidthLow / 2f, pos - track.Left, SliderWidthLow);
				high = new RectangleF(pos, cy - SliderWidthHigh / 2f, track.Right - pos, SliderWidthHigh);
			}
			else
			{
				float cx = track.Left + track.Width / 2f;
				pos = track.Bottom - track.Height * Fraction;
				low = new RectangleF(cx - SliderWidthLow / 2f, pos, SliderWidthLow, track.Bottom - pos);
				high = new RectangleF(cx - SliderWidthHigh / 2f, track.Top, SliderWidthHigh, pos - track.Top);
			}
			DrawPart(g, high, SliderImageHigh, SliderColorHigh);
			DrawPart(g, low, SliderImageLow, SliderColorLow);
			DrawClipRanges(g);
			var thumb = Horizontal
				? new RectangleF(pos - SliderSize.Width / 2f, track.Top + (track.Height - SliderSize.Height) / 2f, SliderSize.Width, SliderSize.Height)
				: new RectangleF(track.Left + (track.Width - SliderSize.Width) / 2f, pos - SliderSize.Height / 2f, SliderSize.Width, SliderSize.Height);
			if (SliderImage != null) g.DrawImage(SliderImage, thumb);
			else using (var b = new SolidBrush(SliderColorLow?.ColorA ?? ForeColor)) g.FillEllipse(b, thumb);
			if (ShowFocus && Focused && ShowFocusCues) ControlPaint.DrawFocusRectangle(g, ClientRectangle);
		}

		private static void DrawPart(Graphics g, RectangleF r, Image image, ColorLinearGradient colors)
		{
			if (r.Width <= 0 || r.Height <= 0) return;
			if (image != null) { g.DrawImage(image, r); return; }
			if (colors == null) return;
			using (var b = new LinearGradientBrush(RectangleF.Inflate(r, 1, 1), colors.ColorA, colors.ColorB, LinearGradientMode.Vertical)) g.FillRectangle(b, r);
		}

		private void MoveTo(Point p)
		{
			var track = RectSlider;
			float f = Horizontal ? (p.X - track.Left) / (float)track.Width : (track.Bottom - p.Y) / (float)track.Height;
			f = Math.Max(0f, Math.Min(1f, f));
			Value = minValue + (int)Math.Round(f * (maxValue - minValue));
			CustomScrollChange?.Invoke(this, EventArgs.Empty);
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			if (e.Button != MouseButtons.Left) return;
			dragging = true;
			if (JumpToMouse) MoveTo(e.Location);
			else { Value += (Horizontal ? e.X : -e.Y) > (Horizontal ? RectSlider.Left + RectSlider.Width * Fraction : -(RectSlider.Bottom - RectSlider.Height * Fraction)) ? ChangeLarge : -ChangeLarge; CustomScrollChange?.Invoke(this, EventArgs.Empty); }
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (dragging && e.Button == MouseButtons.Left) MoveTo(e.Location);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			dragging = false;
		}

		protected override bool IsInputKey(Keys keyData)
			=> keyData == Keys.Left || keyData == Keys.Right || keyData == Keys.Up || keyData == Keys.Down || base.IsInputKey(keyData);

		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown(e);
			int delta = 0;
			switch (e.KeyCode)
			{
				case Keys.Left: case Keys.Down: delta = -ChangeSmall; break;
				case Keys.Right: case Keys.Up: delta = ChangeSmall; break;
				case Keys.PageDown: delta = -ChangeLarge; break;
				case Keys.PageUp: delta = ChangeLarge; break;
			}
			if (delta == 0) return;
			Value += delta;
			CustomScrollChange?.Invoke(this, EventArgs.Empty);
		}
	}
}
