// Stand-ins for the program's hidden resource accessors (the obfuscator's tables of images and theme colours).
// Nothing is decoded: images are blank placeholders of a plausible size, colours are neutral system colours.
using System.Drawing;
using ResourceStandIns;

namespace NfGjtIRI4eLWYWwHlS
{
    internal static class tIV6wp2ZuSNwtmJW46
    {
        internal static object zVyLN9TeTr() => Placeholder.Image("NfGj.zVyLN9TeTr", 16, 16);
        internal static object Y1vLud85Xx() => Placeholder.Image("NfGj.Y1vLud85Xx", 16, 16);
        internal static object gTnLTP4kvC() => Placeholder.Image("NfGj.gTnLTP4kvC", 16, 16);
    }
}

namespace kK80rZMDxn2aR7dSlx
{
    internal static class DdyhJN7rIuB56D9HJ7
    {
        internal static Color ebXvr3lXiq() => SystemColors.ControlDarkDark;
        internal static Color DhGvd16XIw() => SystemColors.ControlDark;
        internal static Color VxnvvjU6mF() => SystemColors.ControlLight;
    }
}
