// Stand-in for a hidden-string decoder of the program (the obfuscator's string table, reached through VideoConverter.Utils).
// The texts stay hidden: every lookup answers with the number it was given, never real text.
namespace VideoConverter
{
    public partial class Utils
    {
        internal static object WPC8xSiJmpS(int a)
        {
            return a.ToString();
        }
    }
}
