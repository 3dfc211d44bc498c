// Stand-in for the hidden-string table of UtilsWinAPI (the original obfuscator's decoder).
// The texts stay hidden: every lookup answers with the number it was given, never real text.
namespace Resources
{
    internal static class ResourceStrings
    {
        internal static object kRDZMOZKO(int id)
        {
            return id.ToString();
        }
    }
}
