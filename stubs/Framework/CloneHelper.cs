// Stand-in for the missing UI helper library "Framework": CloneHelper, its binary deep copy
// (Framework.Helper), and the ToStr extension (Framework.Extension). Only the members the callers use.
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace Framework.Helper
{
	public static class CloneHelper
	{
		/// <summary>Deep copy through binary serialization; every type reached must be [Serializable].</summary>
		public static T DeepClone<T>(this T source)
		{
			if (source == null) return source;
			var formatter = new BinaryFormatter();
			using (var stream = new MemoryStream())
			{
				formatter.Serialize(stream, source);
				stream.Position = 0;
				return (T)formatter.Deserialize(stream);
			}
		}
	}
}

namespace Framework.Extension
{
	public static class ObjectExt
	{
		/// <summary>The object's text, or an empty string for null.</summary>
		public static string ToStr(this object value) => value == null ? string.Empty : value.ToString();
	}
}
