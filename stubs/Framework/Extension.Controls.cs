// Stand-in for the missing UI helper library "Framework" (Framework.Extension): control, image and binding helpers.
// Written from the callers in VideoConverter; only the members they use.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Linq.Expressions;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Framework.Extension
{
	public static class ControlExt
	{
		public static object InvokeIfRequired(this Control control, Delegate method, params object[] args)
			=> control.InvokeRequired ? control.Invoke(method, args) : method.DynamicInvoke(args);

		public static void BeginInvokeIfRequired(this Control control, Delegate method, params object[] args)
		{
			if (control.InvokeRequired) control.BeginInvoke(method, args);
			else method.DynamicInvoke(args);
		}

		/// <summary>Always goes through the control's message loop once its handle exists.</summary>
		public static object InvokeAllways(Control control, Delegate method, params object[] args)
			=> control.IsHandleCreated ? control.Invoke(method, args) : method.DynamicInvoke(args);

		/// <summary>Binds control.property to source.member and returns the binding.</summary>
		public static Binding AddDataBinding<TC, TP, TS, TSP>(TC control, Expression<Func<TC, TP>> property, TS source, Expression<Func<TS, TSP>> member, bool formattingEnabled, DataSourceUpdateMode updateMode) where TC : Control
			=> control.DataBindings.Add(property.ExtractPropertyName(), source, member.ExtractPropertyName(), formattingEnabled, updateMode);

		[StructLayout(LayoutKind.Sequential)] private struct POINT { public int X, Y; }
		[StructLayout(LayoutKind.Sequential)] private struct SIZE { public int cx, cy; }
		[StructLayout(LayoutKind.Sequential, Pack = 1)] private struct BLENDFUNCTION { public byte BlendOp, BlendFlags, SourceConstantAlpha, AlphaFormat; }

		[DllImport("user32.dll")] private static extern bool UpdateLayeredWindow(IntPtr hwnd, IntPtr hdcDst, ref POINT pptDst, ref SIZE psize, IntPtr hdcSrc, ref POINT pprSrc, int crKey, ref BLENDFUNCTION pblend, int dwFlags);
		[DllImport("user32.dll")] private static extern IntPtr GetDC(IntPtr hwnd);
		[DllImport("user32.dll")] private static extern int ReleaseDC(IntPtr hwnd, IntPtr hdc);
		[DllImport("gdi32.dll")] private static extern IntPtr CreateCompatibleDC(IntPtr hdc);
		[DllImport("gdi32.dll")] private static extern bool DeleteDC(IntPtr hdc);
		[DllImport("gdi32.dll")] private static extern IntPtr SelectObject(IntPtr hdc, IntPtr obj);
		[DllImport("gdi32.dll")] private static extern bool DeleteObject(IntPtr obj);

		/// <summary>Shows a 32-bit ARGB bitmap as the content of a layered window (per-pixel alpha).
		/// Where there are no layered windows (no user32, e.g. Mono), the bitmap becomes the window's background image.</summary>
		public static void DrawImageLayered(IntPtr hwnd, Bitmap bitmap)
		{
			try
			{
				DrawImageLayeredNative(hwnd, bitmap);
			}
			catch (Exception e) when (e is DllNotFoundException || e is EntryPointNotFoundException)
			{
				if (Control.FromHandle(hwnd) is Control c) c.BackgroundImage = (Bitmap)bitmap.Clone();
			}
		}

		private static void DrawImageLayeredNative(IntPtr hwnd, Bitmap bitmap)
		{
			IntPtr screenDc = GetDC(IntPtr.Zero), memDc = CreateCompatibleDC(screenDc), hBitmap = IntPtr.Zero, old = IntPtr.Zero;
			try
			{
				hBitmap = bitmap.GetHbitmap(Color.FromArgb(0));
				old = SelectObject(memDc, hBitmap);
				var size = new SIZE { cx = bitmap.Width, cy = bitmap.Height };
				var src = new POINT();
				var dst = new POINT();
				if (Control.FromHandle(hwnd) is Control c) { var p = c.Parent == null ? c.Location : c.Parent.PointToScreen(c.Location); dst.X = p.X; dst.Y = p.Y; }
				var blend = new BLENDFUNCTION { BlendOp = 0, SourceConstantAlpha = 255, AlphaFormat = 1 };
				UpdateLayeredWindow(hwnd, screenDc, ref dst, ref size, memDc, ref src, 0, ref blend, 2);
			}
			finally
			{
				ReleaseDC(IntPtr.Zero, screenDc);
				if (hBitmap != IntPtr.Zero) { SelectObject(memDc, old); DeleteObject(hBitmap); }
				DeleteDC(memDc);
			}
		}
	}

	public static class ImageExtension
	{
		/// <summary>Draws the image into a new bitmap of the given size, laid out like BackgroundImageLayout.</summary>
		public static Image Resize(Image image, Size size, ImageLayout layout, InterpolationMode mode)
		{
			var bmp = new Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height));
			using (var g = Graphics.FromImage(bmp))
			{
				g.InterpolationMode = mode;
				var dest = new RectangleF(0, 0, size.Width, size.Height);
				switch (layout)
				{
					case ImageLayout.None:
						dest = new RectangleF(0, 0, image.Width, image.Height);
						break;
					case ImageLayout.Center:
						dest = new RectangleF((size.Width - image.Width) / 2f, (size.Height - image.Height) / 2f, image.Width, image.Height);
						break;
					case ImageLayout.Zoom:
						float scale = Math.Min((float)size.Width / image.Width, (float)size.Height / image.Height);
						float w = image.Width * scale, h = image.Height * scale;
						dest = new RectangleF((size.Width - w) / 2f, (size.Height - h) / 2f, w, h);
						break;
					case ImageLayout.Tile:
						using (var brush = new TextureBrush(image)) g.FillRectangle(brush, dest);
						return bmp;
				}
				g.DrawImage(image, dest);
			}
			return bmp;
		}

		public static Image ScaleImage(this Image image, Size size, ImageLayout layout, InterpolationMode mode) => Resize(image, size, layout, mode);

		/// <summary>A copy drawn with the given alpha (0-255); null stays null.</summary>
		public static Image AlphaImage(this Image image, float alpha)
		{
			if (image == null) return null;
			var bmp = new Bitmap(image.Width, image.Height);
			using (var g = Graphics.FromImage(bmp))
			using (var attr = new ImageAttributes())
			{
				attr.SetColorMatrix(new ColorMatrix { Matrix33 = Math.Max(0f, Math.Min(1f, alpha / 255f)) });
				g.DrawImage(image, new Rectangle(0, 0, image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, attr);
			}
			return bmp;
		}

		/// <summary>A rotated/flipped copy; null stays null.</summary>
		public static Image RotateFlipImage(this Image image, RotateFlipType type)
		{
			if (image == null) return null;
			var copy = (Image)image.Clone();
			copy.RotateFlip(type);
			return copy;
		}
	}

	/// <summary>The TableLayoutPanel with PanelEx's border drawing (see VideoConverter.CustTableLayoutPanel).</summary>
	public class TableLayoutPanelEx : VideoConverter.CustTableLayoutPanel
	{
	}
}
