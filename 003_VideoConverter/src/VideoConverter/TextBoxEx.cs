/*
 * A WinForms text box subclass that draws a one-pixel border in BorderColor over its client area
 * when BorderStyle is FixedSingle, and can take an extra extended window style plus a fixed
 * hit-test answer when ExStyleTransparent is set. After base handling of message 15, WndProc gets
 * the window DC, draws the rectangle and releases the DC. Read-only boxes hide the caret on focus
 * and on mouse down. ExStyleTransparent is read by CreateParams only when the handle is created,
 * but by WndProc on every message.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CommonUtility;
using Framework.NativeMethod;

namespace VideoConverter
{
	public class TextBoxEx : TextBox
	{
		private Color borderColor;

		private Cursor cursorDefault;

		private bool exStyleTransparent;

		[DllImport("user32.dll")]
		private static extern int ReleaseDC(IntPtr hWnd, IntPtr hDC);

		[Bindable(true)]
		[DefaultValue(typeof(Color), "")]
		[Category("Appearance")]
		public Color BorderColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return borderColor;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				borderColor = value;
			}
		}

		protected override CreateParams CreateParams
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				CreateParams createParams = base.CreateParams;
				// These style bits are OR-ed in every time, design mode included.
				createParams.Style |= 100663296;
				if (!base.DesignMode)
				{
					// A later change to ExStyleTransparent reaches the window style only when the
					// handle is recreated.
					createParams.ExStyle |= (ExStyleTransparent ? 32 : 0);
				}
				return createParams;
			}
		}

		public Cursor CursorDefault
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return cursorDefault;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				cursorDefault = value;
			}
		}

		protected override Cursor DefaultCursor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// A null CursorDefault falls back to the base default cursor.
				return CursorDefault ?? base.DefaultCursor;
			}
		}

		public bool ExStyleTransparent
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return exStyleTransparent;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				exStyleTransparent = value;
			}
		}

		protected override bool ShowFocusCues
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return false;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public TextBoxEx()
		{
			InitializeComponent();
			base.Font = Fonts.Font12;
			base.ResizeRedraw = true;
			base.DoubleBuffered = true;
			SetStyle(ControlStyles.SupportsTransparentBackColor, value: true);
			SetStyle(ControlStyles.Opaque, value: false);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeComponent()
		{
			SuspendLayout();
			base.BackgroundImageLayout = ImageLayout.Center;
			ResumeLayout(performLayout: false);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnGotFocus(System.EventArgs e)
		{
			base.OnGotFocus(e);
			if (base.ReadOnly)
			{
				NativeMethods.HideCaret(new HandleRef(this, base.Handle));
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
			base.OnMouseDown(e);
			if (base.ReadOnly)
			{
				// Mouse down repeats the caret hiding done in OnGotFocus, so a click on a
				// read-only box also leaves no caret.
				NativeMethods.HideCaret(new HandleRef(this, base.Handle));
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void PerformClick()
		{
			base.OnClick(System.EventArgs.Empty);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void WndProc(ref Message m)
		{
			// The base runs first, so the border is drawn over whatever the base painted.
			base.WndProc(ref m);
			int msg = m.Msg;
			if (msg == 15)
			{
				if (base.BorderStyle != BorderStyle.FixedSingle)
				{
					return;
				}
				IntPtr windowDC = NativeMethods.GetWindowDC(m.HWnd);
				if (windowDC == IntPtr.Zero)
				{
					return;
				}
				Graphics graphics = Graphics.FromHdc(windowDC);
				try
				{
					NativeMethods.RECT rectangle = default(NativeMethods.RECT);
					NativeMethods.GetClientRect(m.HWnd, ref rectangle);
					// One is subtracted so the right and bottom edges stay inside, e.g. a 100 by
					// 20 client rect gives a border from 0,0 to 99,19.
					graphics.DrawRectangle(new Pen(BorderColor), new Rectangle(rectangle.Left, rectangle.Top, checked(rectangle.Width - 1), checked(rectangle.Height - 1)));
				}
				finally
				{
					if (graphics != null)
					{
						((IDisposable)graphics).Dispose();
					}
					// The DC is released only after the Graphics built on it has been disposed.
					ReleaseDC(m.HWnd, windowDC);
				}
				m.Result = IntPtr.Zero;
			}
			else if (msg == 132 && !base.DesignMode && ExStyleTransparent)
			{
				// Every message 132 gets -1 here, whatever point it carries.
				m.Result = new IntPtr(-1);
			}
		}
	}
}
