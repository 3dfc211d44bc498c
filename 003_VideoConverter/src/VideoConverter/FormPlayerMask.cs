using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Framework.SystemEx;

namespace VideoConverter
{
	/// <summary>
	/// A window laid over a player (a ShadowWindow) in which a rectangle of the picture is chosen:
	/// the crop (TargetRectangle, in pixels of the source picture) is dragged or resized with the
	/// mouse, and what lies outside it is darkened. FormPlayerWatermarkMask draws and drags
	/// watermarks in it instead.
	/// </summary>
	public class FormPlayerMask : ShadowWindow
	{
		private RectangleF targetRectangle;
		private RectangleF initialTargetRectangle;
		private int dragEdges;
		private Point dragStart;
		private RectangleF dragRectangle;

		public event EventHandler<TargetRectangleChangedEventArgs> TargetRectangleChanged;

		public FormPlayerMask(Control parentControl) : base(parentControl)
		{
			Thickness = 0;
		}

		public FormPlayerMask(Control parentControl, Form owner) : this(parentControl)
		{
			if (owner != null)
				Owner = owner;
		}

		public bool EditMode
		{
			get { return Enabled; }
			set { Enabled = value; }
		}

		/// <summary>The crop the window opens with (and returns to on ResetTargetRectangle).</summary>
		public RectangleF InitialTargetRectangle
		{
			get { return initialTargetRectangle; }
			set
			{
				initialTargetRectangle = value;
				TargetRectangle = value;
			}
		}

		/// <summary>The chosen rectangle in pixels of the source picture; empty is the whole picture.</summary>
		public RectangleF TargetRectangle
		{
			get { return targetRectangle; }
			set
			{
				if (targetRectangle == value)
					return;
				RectangleF old = targetRectangle;
				targetRectangle = value;
				RePaint();
				TargetRectangleChanged?.Invoke(this, new TargetRectangleChangedEventArgs(old, value));
			}
		}

		public void ResetTargetRectangle()
		{
			TargetRectangle = initialTargetRectangle;
		}

		private RectangleF Target => targetRectangle.IsEmpty ? new RectangleF(PointF.Empty, SourceOriginalSize) : targetRectangle;

		private RectangleF InnerRectangle()
		{
			RectangleF inner = ClientRectangle;
			inner.Inflate(-Thickness, -Thickness);
			return inner;
		}

		/// <summary>A rectangle of the source picture in window coordinates; the picture fills the inner rectangle.</summary>
		private RectangleF ToClient(RectangleF source, RectangleF inner)
		{
			Size size = SourceOriginalSize;
			if (size.Width <= 0 || size.Height <= 0)
				return RectangleF.Empty;
			float sx = inner.Width / size.Width, sy = inner.Height / size.Height;
			return new RectangleF(inner.X + source.X * sx, inner.Y + source.Y * sy, source.Width * sx, source.Height * sy);
		}

		protected override void PerformPaint(Graphics g, RectangleF rcOuter, RectangleF rcInner, float scaleX = 1, float scaleY = 1)
		{
			g.Clear(Color.FromArgb(1, Color.Transparent));
			RectangleF target = ToClient(Target, rcInner);
			if (target.IsEmpty)
				return;
			using (var region = new Region(rcOuter))
			using (var brush = new SolidBrush(Color.FromArgb(128, Color.Black)))
			{
				region.Exclude(target);
				g.FillRegion(brush, region);
			}
			using (var pen = new Pen(ForeColor) { DashStyle = DashStyle.Dash })
				g.DrawRectangle(pen, target.X, target.Y, target.Width - 1, target.Height - 1);
		}

		// Edges under the mouse: 1 left, 2 top, 4 right, 8 bottom; 16 inside (move).
		private static int HitEdges(Point p, RectangleF r)
		{
			const float band = 6;
			int edges = 0;
			if (Math.Abs(p.X - r.Left) <= band) edges |= 1;
			else if (Math.Abs(p.X - r.Right) <= band) edges |= 4;
			if (Math.Abs(p.Y - r.Top) <= band) edges |= 2;
			else if (Math.Abs(p.Y - r.Bottom) <= band) edges |= 8;
			if (edges == 0 && r.Contains(p)) edges = 16;
			return edges;
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			RectangleF target = ToClient(Target, InnerRectangle());
			dragEdges = e.Button == MouseButtons.Left && !target.IsEmpty ? HitEdges(e.Location, target) : 0;
			dragStart = e.Location;
			dragRectangle = Target;
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			dragEdges = 0;
		}

		/// <summary>Moves or resizes the target, kept inside the source picture.</summary>
		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			RectangleF inner = InnerRectangle();
			Size size = SourceOriginalSize;
			if (dragEdges == 0 || inner.Width <= 0 || inner.Height <= 0)
				return;
			float dx = (e.X - dragStart.X) * size.Width / inner.Width;
			float dy = (e.Y - dragStart.Y) * size.Height / inner.Height;
			RectangleF r = dragRectangle;
			float left = r.Left, top = r.Top, right = r.Right, bottom = r.Bottom;
			if (dragEdges == 16)
			{
				left = Math.Max(0, Math.Min(r.Left + dx, size.Width - r.Width));
				top = Math.Max(0, Math.Min(r.Top + dy, size.Height - r.Height));
				right = left + r.Width;
				bottom = top + r.Height;
			}
			else
			{
				if ((dragEdges & 1) != 0) left = Math.Max(0, Math.Min(r.Left + dx, r.Right - 2));
				if ((dragEdges & 2) != 0) top = Math.Max(0, Math.Min(r.Top + dy, r.Bottom - 2));
				if ((dragEdges & 4) != 0) right = Math.Min(size.Width, Math.Max(r.Right + dx, r.Left + 2));
				if ((dragEdges & 8) != 0) bottom = Math.Min(size.Height, Math.Max(r.Bottom + dy, r.Top + 2));
			}
			TargetRectangle = Rectangle.Round(RectangleF.FromLTRB(left, top, right, bottom));
		}
	}
}
