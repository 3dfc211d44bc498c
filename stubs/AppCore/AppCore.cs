// Stand-in for the missing skin library "AppCore": shared fonts, app flags and rounded-window paths.
// Written from the callers in VideoConverter; only the members they use.
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Linq;

namespace AppCore
{
	public static class PFonts
	{
		private static FontFamily Pick(params string[] names)
		{
			var installed = new InstalledFontCollection().Families;
			return names.Select(n => installed.FirstOrDefault(f => f.Name == n)).FirstOrDefault(f => f != null) ?? FontFamily.GenericSansSerif;
		}

		public static FontFamily DefaultFontFamily { get; } = Pick("Segoe UI", "Microsoft Sans Serif", "DejaVu Sans");

		public static FontFamily DefaultSubtitleFontFamily { get; } = Pick("Arial", "Liberation Sans", "DejaVu Sans");

		public static Font Font72 { get; } = new Font(DefaultSubtitleFontFamily, 72f);
	}

	public static class AppSetInfo
	{
		/// <summary>True while the UI runs in a right-to-left language.</summary>
		public static bool isArabic;
	}

	public static class SkinBase
	{
		public enum RoundStyle { None, All, Left, Right, Top, Bottom, BottomLeft, BottomRight }

		public static class GraphicsPathHelper
		{
			/// <summary>Rounded-rectangle path; the chosen corners get arcs of the given diameter. correction shrinks the box by one pixel so the outline stays inside.</summary>
			public static GraphicsPath CreatePath(Rectangle rect, int diameter, RoundStyle style, bool correction)
			{
				var path = new GraphicsPath();
				if (correction) { rect.Width--; rect.Height--; }
				if (style == RoundStyle.None || diameter <= 0)
				{
					path.AddRectangle(rect);
					return path;
				}
				bool lt = style == RoundStyle.All || style == RoundStyle.Left || style == RoundStyle.Top;
				bool rt = style == RoundStyle.All || style == RoundStyle.Right || style == RoundStyle.Top;
				bool rb = style == RoundStyle.All || style == RoundStyle.Right || style == RoundStyle.Bottom || style == RoundStyle.BottomRight;
				bool lb = style == RoundStyle.All || style == RoundStyle.Left || style == RoundStyle.Bottom || style == RoundStyle.BottomLeft;
				int d = diameter;
				if (lt) path.AddArc(rect.X, rect.Y, d, d, 180, 90); else path.AddLine(rect.X, rect.Y, rect.X, rect.Y);
				if (rt) path.AddArc(rect.Right - d, rect.Y, d, d, 270, 90); else path.AddLine(rect.Right, rect.Y, rect.Right, rect.Y);
				if (rb) path.AddArc(rect.Right - d, rect.Bottom - d, d, d, 0, 90); else path.AddLine(rect.Right, rect.Bottom, rect.Right, rect.Bottom);
				if (lb) path.AddArc(rect.X, rect.Bottom - d, d, d, 90, 90); else path.AddLine(rect.X, rect.Bottom, rect.X, rect.Bottom);
				path.CloseFigure();
				return path;
			}
		}
	}
}
