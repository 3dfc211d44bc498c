// Stand-in for the program's hidden fonts.conf template (an obfuscated resource that FontCacheBuilder
// fills in). Its two placeholders are the hidden strings 42030 (the fonts folder) and 42080 (the
// cache folder), which the stand-in decoder answers with their numbers; no real text is recalled.
using lluGSQ4VVZC4MXxa9gT;

namespace fA9wPSWHhXaounJ0p6
{
	internal static class Gxa6YqPqk5s3L73xMb
	{
		internal static string ca7G34jRf6()
		{
			return "<?xml version=\"1.0\"?>\n<fontconfig>\n\t<dir>" + TPsMX64abA0ZD432xn4.a9jSINMp8p(42030)
				+ "</dir>\n\t<cachedir>" + TPsMX64abA0ZD432xn4.a9jSINMp8p(42080) + "</cachedir>\n</fontconfig>\n";
		}
	}
}
