// Stand-in for the program's hidden-string decoder (the obfuscator's string table of VideoConverter).
// The texts stay hidden: every lookup answers with the number it was given, never real text.
namespace lluGSQ4VVZC4MXxa9gT
{
    internal partial class TPsMX64abA0ZD432xn4
    {
        internal static string a9jSINMp8p(int a)
        {
            return a.ToString();
        }
    }
}
