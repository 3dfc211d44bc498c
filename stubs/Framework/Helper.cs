// Stand-in for the missing UI helper library "Framework" (Framework.Helper, .SystemEx, .Component,
// .NativeMethod, .FastReflection). Written from the callers in VideoConverter; only the members they use.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.Linq.Expressions;
using System.Reactive.Concurrency;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using Framework.Extension;

namespace Framework.Helper
{
	/// <summary>Base of observable models: raises PropertyChanged when a property really changes.</summary>
	[Serializable]
	public abstract class BindableBase : INotifyPropertyChanged, IDisposable
	{
		[field: NonSerialized]
		public event PropertyChangedEventHandler PropertyChanged;

		protected virtual void OnPropertyChanged(string propertyName)
			=> PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));

		protected void OnPropertyChanged<T>(Expression<Func<T>> property) => OnPropertyChanged(property.ExtractPropertyName());

		/// <summary>Assigns and notifies; false (nothing done) when the value is unchanged.</summary>
		protected bool SetProperty<T>(ref T field, T value, Expression<Func<T>> property, Action onChanged = null)
		{
			if (EqualityComparer<T>.Default.Equals(field, value)) return false;
			field = value;
			onChanged?.Invoke();
			OnPropertyChanged(property);
			return true;
		}

		public virtual void Dispose()
		{
			PropertyChanged = null;
		}
	}

	public static class CollectionExt
	{
		public static bool IsCollectionNullOrEmpty<T>(this ICollection<T> collection) => collection == null || collection.Count == 0;
	}
}

namespace Framework.SystemEx
{
	public class DataEventArgs<T> : EventArgs
	{
		public DataEventArgs(T data) { Data = data; }

		public T Data { get; set; }
	}

	public class TargetRectangleChangedEventArgs : EventArgs
	{
		public TargetRectangleChangedEventArgs(RectangleF oldValue, RectangleF newValue) { OldValue = oldValue; NewValue = newValue; }

		public RectangleF OldValue { get; }
		public RectangleF NewValue { get; }
	}

	public class OneTargetRectangleChangedEventArgs : TargetRectangleChangedEventArgs
	{
		public OneTargetRectangleChangedEventArgs(int index, RectangleF oldValue, RectangleF newValue) : base(oldValue, newValue) { Index = index; }

		public int Index { get; }
	}

	/// <summary>Rx scheduler that runs work on the control's UI thread (Rx's own ControlScheduler).</summary>
	public class ControlSchedulerEx : ControlScheduler
	{
		public ControlSchedulerEx(Control control) : base(control) { }
	}
}

namespace Framework.Component
{
	/// <summary>BindingSource whose change notifications are delivered on the thread that created it (the UI thread).</summary>
	public class SyncBindingSource : BindingSource
	{
		private readonly SynchronizationContext context = SynchronizationContext.Current;
		private readonly Thread thread = Thread.CurrentThread;

		public SyncBindingSource() { }

		public SyncBindingSource(IContainer container) : base(container) { }

		public event NotifyCollectionChangedEventHandler CollectionChanged;

		protected override void OnListChanged(ListChangedEventArgs e)
		{
			if (context != null && Thread.CurrentThread != thread)
			{
				context.Send(_ => OnListChanged(e), null);
				return;
			}
			base.OnListChanged(e);
			if (e.ListChangedType == ListChangedType.ItemAdded || e.ListChangedType == ListChangedType.ItemDeleted || e.ListChangedType == ListChangedType.Reset)
				CollectionChanged?.Invoke(this, new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset));
		}
	}
}

namespace Framework.NativeMethod
{
	public static class NativeMethods
	{
		public enum HitTests
		{
			HTERROR = -2, HTTRANSPARENT = -1, HTNOWHERE = 0, HTCLIENT = 1, HTCAPTION = 2,
			HTLEFT = 10, HTRIGHT = 11, HTTOP = 12, HTTOPLEFT = 13, HTTOPRIGHT = 14, HTBOTTOM = 15, HTBOTTOMLEFT = 16, HTBOTTOMRIGHT = 17
		}

		[Flags]
		public enum SetWindowPosFlags : uint
		{
			SWP_NOSIZE = 0x1, SWP_NOMOVE = 0x2, SWP_NOZORDER = 0x4, SWP_NOACTIVATE = 0x10, SWP_SHOWWINDOW = 0x40
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct RECT
		{
			public int Left, Top, Right, Bottom;

			public int Width => Right - Left;
			public int Height => Bottom - Top;

			public static explicit operator Rectangle(RECT r) => Rectangle.FromLTRB(r.Left, r.Top, r.Right, r.Bottom);
		}

		public static readonly HandleRef NullHandleRef = new HandleRef(null, IntPtr.Zero);

		// The window-rectangle calls work on the WinForms controls behind the handles, so they
		// behave the same on Windows and under Mono (which has no user32).
		private static RECT ToRECT(Rectangle r) => new RECT { Left = r.Left, Top = r.Top, Right = r.Right, Bottom = r.Bottom };

		/// <summary>Screen rectangle of the window (outer bounds).</summary>
		public static bool GetWindowRect(IntPtr hWnd, ref RECT rect)
		{
			var c = Control.FromHandle(hWnd);
			if (c == null) return false;
			rect = ToRECT(c.Parent == null ? c.Bounds : c.Parent.RectangleToScreen(c.Bounds));
			return true;
		}

		public static bool GetClientRect(IntPtr hWnd, ref RECT rect)
		{
			var c = Control.FromHandle(hWnd);
			if (c == null) return false;
			rect = ToRECT(c.ClientRectangle);
			return true;
		}

		/// <summary>Moves and/or sizes the window as the flags say; z-order and activation are left alone.</summary>
		public static bool SetWindowPos(HandleRef hWnd, HandleRef hWndInsertAfter, int x, int y, int cx, int cy, SetWindowPosFlags flags)
		{
			var c = Control.FromHandle(hWnd.Handle);
			if (c == null) return false;
			if ((flags & SetWindowPosFlags.SWP_NOMOVE) == 0) c.Location = new Point(x, y);
			if ((flags & SetWindowPosFlags.SWP_NOSIZE) == 0) c.Size = new Size(cx, cy);
			if ((flags & SetWindowPosFlags.SWP_SHOWWINDOW) != 0) c.Visible = true;
			return true;
		}

		[DllImport("user32.dll", EntryPoint = "HideCaret")] private static extern bool HideCaretNative(HandleRef hWnd);
		[DllImport("user32.dll", EntryPoint = "GetWindowDC")] private static extern IntPtr GetWindowDCNative(IntPtr hWnd);

		public static bool HideCaret(HandleRef hWnd)
		{
			try { return HideCaretNative(hWnd); }
			catch (Exception e) when (e is DllNotFoundException || e is EntryPointNotFoundException) { return false; }
		}

		/// <summary>The window's device context, or IntPtr.Zero where there is none (no user32).</summary>
		public static IntPtr GetWindowDC(IntPtr hWnd)
		{
			try { return GetWindowDCNative(hWnd); }
			catch (Exception e) when (e is DllNotFoundException || e is EntryPointNotFoundException) { return IntPtr.Zero; }
		}
	}
}

namespace Framework.FastReflection
{
	public static class FastReflectionExt
	{
		public static object FastGetValue(this PropertyInfo property, object obj) => property.GetValue(obj, null);

		public static void FastSetValue(this PropertyInfo property, object obj, object value) => property.SetValue(obj, value, null);
	}
}
