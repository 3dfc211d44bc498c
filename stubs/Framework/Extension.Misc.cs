// Stand-in for the missing UI helper library "Framework" (Framework.Extension): general extension methods.
// Written from the callers in VideoConverter; only the members they use.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Linq.Expressions;
using System.Xml.Serialization;

namespace Framework.Extension
{
	public static class MathExt
	{
		/// <summary>value kept within min..max; max wins when it is below min, so (Count - 2).Clamp(0, Count - 1) of an empty list is -1.</summary>
		public static T Clamp<T>(this T value, T min, T max) where T : IComparable<T>
		{
			if (value.CompareTo(min) < 0) value = min;
			if (value.CompareTo(max) > 0) return max;
			return value;
		}

		/// <summary>min &lt;= value &lt;= max.</summary>
		public static bool IsClamp<T>(this T value, T min, T max) where T : IComparable<T>
			=> value.CompareTo(min) >= 0 && value.CompareTo(max) <= 0;

		/// <summary>min &lt; value &lt; max.</summary>
		public static bool IsClampNeq<T>(this T value, T min, T max) where T : IComparable<T>
			=> value.CompareTo(min) > 0 && value.CompareTo(max) < 0;
	}

	public static class IEnumerableExt
	{
		public static void ForEach<T>(this IEnumerable<T> source, Action<T> action)
		{
			foreach (var item in source) action(item);
		}

		public static void ForEach<T>(this IEnumerable<T> source, Action<T, int> action)
		{
			int i = 0;
			foreach (var item in source) action(item, i++);
		}

		public static bool IsNullOrEmpty(this IEnumerable source)
		{
			if (source == null) return true;
			var e = source.GetEnumerator();
			return !e.MoveNext();
		}

		public static IEnumerable<T> SkipLast<T>(this IEnumerable<T> source, int count)
		{
			var list = source.ToList();
			return list.Take(Math.Max(0, list.Count - count));
		}

		public static IEnumerable<T> StartWith<T>(this IEnumerable<T> source, params T[] values) => values.Concat(source);

		public static IEnumerable<T> EndWith<T>(this IEnumerable<T> source, params T[] values) => source.Concat(values);

		/// <summary>Yields items while the running aggregate (seed folded over the items so far, this one included) satisfies the predicate.</summary>
		public static IEnumerable<T> TakeWhileAggregate<T, TAcc>(this IEnumerable<T> source, TAcc seed, Func<TAcc, T, TAcc> func, Func<TAcc, bool> predicate)
		{
			var acc = seed;
			foreach (var item in source)
			{
				acc = func(acc, item);
				if (!predicate(acc)) yield break;
				yield return item;
			}
		}

		public static void AddRange<T>(this ICollection<T> collection, IEnumerable<T> items)
		{
			foreach (var item in items) collection.Add(item);
		}

		public static void AddRangeObjects<TList, T>(TList list, IEnumerable<T> items) where TList : IList
		{
			foreach (var item in items) list.Add(item);
		}

		/// <summary>Deep copy of every element: copy constructor if the type has one, otherwise an XML round trip.</summary>
		public static T[] CloneArray<T>(this T[] source)
		{
			if (source == null) return null;
			var ctor = typeof(T).GetConstructor(new[] { typeof(T) });
			XmlSerializer ser = ctor == null ? new XmlSerializer(typeof(T)) : null;
			return source.Select(item =>
			{
				if (item == null) return item;
				if (item is ICloneable c) return (T)c.Clone();
				if (ctor != null) return (T)ctor.Invoke(new object[] { item });
				using (var ms = new MemoryStream())
				{
					ser.Serialize(ms, item);
					ms.Position = 0;
					return (T)ser.Deserialize(ms);
				}
			}).ToArray();
		}
	}

	public static class EventExt
	{
		public static void Raise(this EventHandler handler, object sender, EventArgs e) => handler?.Invoke(sender, e);
		public static void Raise(this HandledEventHandler handler, object sender, HandledEventArgs e) => handler?.Invoke(sender, e);
		public static void Raise(this System.Windows.Forms.MouseEventHandler handler, object sender, System.Windows.Forms.MouseEventArgs e) => handler?.Invoke(sender, e);
		public static void Raise<T>(this EventHandler<T> handler, object sender, T e) => handler?.Invoke(sender, e);
		public static void Raise(this PropertyChangedEventHandler handler, object sender, PropertyChangedEventArgs e) => handler?.Invoke(sender, e);
	}

	public static class ExpressionExt
	{
		/// <summary>Name of the member in an expression such as () => Value or x => x.Value.</summary>
		public static string ExtractPropertyName<T>(this Expression<T> expression)
		{
			Expression body = expression.Body;
			if (body is UnaryExpression u) body = u.Operand;
			return (body as MemberExpression)?.Member.Name ?? throw new ArgumentException("Not a member expression", nameof(expression));
		}
	}

	public static class ColorExt
	{
		public static Color IfDefaultThen(this Color color, Color defaultValue) => color.IsEmpty || color == default(Color) ? defaultValue : color;

		public static Color IfDefaultThen(this Color color, Color defaultValue, Color otherwise) => color.IsEmpty || color == default(Color) ? defaultValue : otherwise;

		/// <summary>The colour as a subtitle-style colour "&amp;HAABBGGRR", its alpha written as it is.</summary>
		public static string ARGBToBGR(this Color color) => string.Format(CultureInfo.InvariantCulture, "&H{0:X2}{1:X2}{2:X2}{3:X2}", color.A, color.B, color.G, color.R);
	}

	public static class StringExt
	{
		private static readonly Dictionary<string, List<Stream>> locks = new Dictionary<string, List<Stream>>(StringComparer.OrdinalIgnoreCase);

		/// <summary>Evaluates an arithmetic expression ("1+2*3") and gives the result as invariant text.</summary>
		public static object Eval(this string expression)
		{
			var value = new DataTable { Locale = CultureInfo.InvariantCulture }.Compute(expression, null);
			return Convert.ToString(value, CultureInfo.InvariantCulture);
		}

		public static void OpenUrl(this string url) => Process.Start(url);

		/// <summary>Opens the file for reading and keeps it open (others may read only) until ReleaseFileLock.</summary>
		public static Stream AcquireFileLock(this string path)
		{
			var stream = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read);
			lock (locks)
			{
				if (!locks.TryGetValue(path, out var list)) locks[path] = list = new List<Stream>();
				list.Add(stream);
			}
			return stream;
		}

		public static void ReleaseFileLock(this string path)
		{
			if (path == null) return;
			List<Stream> list;
			lock (locks)
			{
				if (!locks.TryGetValue(path, out list)) return;
				locks.Remove(path);
			}
			foreach (var s in list) s.Dispose();
		}

		public static string ToFileSizeFormat(this long size)
		{
			string[] units = { "B", "KB", "MB", "GB", "TB" };
			double value = size;
			int i = 0;
			while (Math.Abs(value) >= 1024 && i < units.Length - 1) { value /= 1024; i++; }
			return i == 0 ? size + " B" : value.ToString("0.##", CultureInfo.InvariantCulture) + " " + units[i];
		}
	}

	public static class PathExt
	{
		/// <summary>dir\name+ext, or dir\name+suffix(n)+ext for the first n that does not exist yet.</summary>
		public static string GetValidPath(string dir, string name, string ext, string suffix)
		{
			string path = Path.Combine(dir, name + ext);
			for (int i = 1; File.Exists(path) || Directory.Exists(path); i++)
				path = Path.Combine(dir, name + (suffix ?? "") + "(" + i + ")" + ext);
			return path;
		}
	}

	public static class RuntimeExt
	{
		/// <summary>Value of the public static property of that name on the type, or null when there is none.</summary>
		public static object InvokeStaticGetProperty(string name, Type type, object[] index)
			=> type.GetProperty(name, System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Static)?.GetValue(null, index == null || index.Length == 0 ? null : index);
	}

	public static class CultureInfoEx
	{
		public static CultureInfo EnUS { get; } = CultureInfo.GetCultureInfo("en-US");
	}
}
