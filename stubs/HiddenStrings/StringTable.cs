// Stand-in for the program's hidden-string table StringTable (the obfuscator's decoder).
// The texts stay hidden: every lookup answers with the number it was given, never real text.
namespace VideoConverter
{
	internal static class StringTable
	{
		internal static string Get(int id)
		{
			return id.ToString();
		}
	}
}
