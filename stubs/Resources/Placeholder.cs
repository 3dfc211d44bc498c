// Stand-in for the missing art of the program and of the maker's resource assemblies: every image is a
// blank placeholder of a plausible size, made once per name. Texts are never filled in (the key is returned).
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Resources;

namespace ResourceStandIns
{
	public static class Placeholder
	{
		private static readonly Dictionary<string, Bitmap> images = new Dictionary<string, Bitmap>();

		public static Bitmap Image(string name, int width = 24, int height = 24)
		{
			lock (images)
			{
				if (!images.TryGetValue(name, out var bmp)) images[name] = bmp = new Bitmap(width, height);
				return bmp;
			}
		}
	}

	/// <summary>A ResourceManager that answers every object lookup with a blank image and every string lookup with its key.</summary>
	public class PlaceholderResourceManager : ResourceManager
	{
		public override object GetObject(string name) => Placeholder.Image(name);
		public override object GetObject(string name, CultureInfo culture) => Placeholder.Image(name);
		public override string GetString(string name) => name;
		public override string GetString(string name, CultureInfo culture) => name;
	}
}
