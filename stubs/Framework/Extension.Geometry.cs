// Stand-in for the missing UI helper library "Framework" (Framework.Extension): rounded-rectangle geometry.
// Written from the callers in VideoConverter; only the members they use.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;

namespace Framework.Extension
{
	/// <summary>Four corner radii (left-top, right-top, right-bottom, left-bottom).</summary>
	[TypeConverter(typeof(ArcRadiusFConverter))]
	public struct ArcRadiusF
	{
		public float LeftTop { get; set; }
		public float RightTop { get; set; }
		public float RightBottom { get; set; }
		public float LeftBottom { get; set; }

		public ArcRadiusF(float r) : this(r, r, r, r) { }

		public ArcRadiusF(float lt, float rt, float rb, float lb)
		{
			LeftTop = lt; RightTop = rt; RightBottom = rb; LeftBottom = lb;
		}

		public bool IsEmpty => LeftTop <= 0 && RightTop <= 0 && RightBottom <= 0 && LeftBottom <= 0;

		public static implicit operator float(ArcRadiusF r) => Math.Max(Math.Max(r.LeftTop, r.RightTop), Math.Max(r.RightBottom, r.LeftBottom));

		public static implicit operator ArcRadiusF(float r) => new ArcRadiusF(r);

		public override string ToString() => string.Format(CultureInfo.InvariantCulture, "{0},{1},{2},{3}", LeftTop, RightTop, RightBottom, LeftBottom);
	}

	/// <summary>Parses "lt,rt,rb,lb" (or one number) for designer default values.</summary>
	public class ArcRadiusFConverter : TypeConverter
	{
		public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType) => sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);

		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
		{
			if (!(value is string s)) return base.ConvertFrom(context, culture, value);
			var p = s.Split(',');
			Func<int, float> f = i => float.Parse(p[Math.Min(i, p.Length - 1)].Trim(), CultureInfo.InvariantCulture);
			return new ArcRadiusF(f(0), f(1), f(2), f(3));
		}
	}

	/// <summary>Integer corner radii.</summary>
	public struct ArcRadius
	{
		public int LeftTop, RightTop, RightBottom, LeftBottom;

		public ArcRadius(int r) { LeftTop = RightTop = RightBottom = LeftBottom = r; }

		public static explicit operator ArcRadiusF(ArcRadius r) => new ArcRadiusF(r.LeftTop, r.RightTop, r.RightBottom, r.LeftBottom);
	}

	/// <summary>Arguments of <see cref="GraphicsExt.DrawRoundRectangle"/>.</summary>
	public class RoundRectangleArgs
	{
		public RectangleF Rectangle { get; set; }
		public ArcRadiusF CornerRadius { get; set; }
		public bool DrawBackground { get; set; }
		public Brush BackgroundBrush { get; set; }
		public bool DrawBorder { get; set; }
		public Pen BorderPen { get; set; }
		/// <summary>Pixels taken off the width/height so the border stays inside the last pixel.</summary>
		public float ScaleX { get; set; }
		public float ScaleY { get; set; }
	}

	public static class GraphicsExt
	{
		public static GraphicsPath CreateRoundPath(RectangleF rect, ArcRadiusF radius, float scaleX, float scaleY)
		{
			var r = new RectangleF(rect.X, rect.Y, Math.Max(1f, rect.Width - scaleX), Math.Max(1f, rect.Height - scaleY));
			var path = new GraphicsPath();
			float max = Math.Min(r.Width, r.Height) / 2f;
			float lt = Math.Min(radius.LeftTop, max), rt = Math.Min(radius.RightTop, max), rb = Math.Min(radius.RightBottom, max), lb = Math.Min(radius.LeftBottom, max);
			if (lt > 0) path.AddArc(r.Left, r.Top, lt * 2, lt * 2, 180, 90); else path.AddLine(r.Left, r.Top, r.Left, r.Top);
			if (rt > 0) path.AddArc(r.Right - rt * 2, r.Top, rt * 2, rt * 2, 270, 90); else path.AddLine(r.Right, r.Top, r.Right, r.Top);
			if (rb > 0) path.AddArc(r.Right - rb * 2, r.Bottom - rb * 2, rb * 2, rb * 2, 0, 90); else path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom);
			if (lb > 0) path.AddArc(r.Left, r.Bottom - lb * 2, lb * 2, lb * 2, 90, 90); else path.AddLine(r.Left, r.Bottom, r.Left, r.Bottom);
			path.CloseFigure();
			return path;
		}

		public static void DrawRoundRectangle(this Graphics g, RoundRectangleArgs args)
		{
			using (var path = CreateRoundPath(args.Rectangle, args.CornerRadius, args.ScaleX, args.ScaleY))
			{
				if (args.DrawBackground && args.BackgroundBrush != null) g.FillPath(args.BackgroundBrush, path);
				if (args.DrawBorder && args.BorderPen != null) g.DrawPath(args.BorderPen, path);
			}
		}

		/// <summary>Largest font size in points (between min and max, to within step) whose text still fits the width.</summary>
		public static float GetNearestFontSize(Graphics g, FontFamily family, float width, string text, float step, float min, float max)
		{
			float lo = min, hi = max;
			while (hi - lo > step)
			{
				float mid = (lo + hi) / 2f;
				using (var font = new Font(family, mid))
				{
					if (g.MeasureString(text, font).Width <= width) lo = mid; else hi = mid;
				}
			}
			return lo;
		}
	}

	public static class FontExtension
	{
		public static float EstimateMaxFontSize(Graphics g, FontFamily family, float width, string text, float step, float min, float max)
			=> GraphicsExt.GetNearestFontSize(g, family, width, text, step, min, max);

		/// <summary>Factor from the font's size unit to pixels.</summary>
		public static PointF ToPixelPointRate(this Font font) => font.Unit.UnitToPixelFactors();

		public static PointF UnitToPixelFactors(this GraphicsUnit unit)
		{
			float dpi = 96f;
			switch (unit)
			{
				case GraphicsUnit.Point: return new PointF(dpi / 72f, dpi / 72f);
				case GraphicsUnit.Inch: return new PointF(dpi, dpi);
				case GraphicsUnit.Document: return new PointF(dpi / 300f, dpi / 300f);
				case GraphicsUnit.Millimeter: return new PointF(dpi / 25.4f, dpi / 25.4f);
				default: return new PointF(1f, 1f);
			}
		}
	}
}
