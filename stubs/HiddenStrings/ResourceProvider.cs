// Stand-in for the program's hidden-string decoder ResourceProvider.StringDecoder (the obfuscator's
// string table, used by the player view model and Program). The texts stay hidden: every lookup
// answers with the number it was given, never real text.
namespace ResourceProvider
{
	internal static class StringDecoder
	{
		internal static string Decode(int id)
		{
			return id.ToString();
		}

		internal static string TqwyvsZFJs(int id)
		{
			return id.ToString();
		}
	}
}
