// Stand-in for the program's hidden image table (the obfuscator's resource getters that
// ConvertItem and ConverterPage read their button, progress and list images from). The images
// stay hidden: every getter answers with a blank placeholder bitmap.
using System.Drawing;

namespace DataProviders
{
    internal static class ProviderFacade
    {
        private static Image Blank() => new Bitmap(24, 24);

        internal static object tmQnyYWW3v() => Blank();
        internal static object tRnnWON6yQ() => Blank();
        internal static object SwSndTne8Q() => Blank();
        internal static object NabH9qmWUY() => Blank();
        internal static object BguHEvIBsi() => Blank();
        internal static object RyVHSV4pwe() => Blank();
        internal static object gx9Hek2sbE() => Blank();
        internal static object wqQHr91T54() => Blank();
        internal static object kc5Hyh8ynP() => Blank();
        internal static object aNqnaOPyOW() => Blank();
        internal static object sGEnuVsdVD() => Blank();
        internal static object EpSnTRiU5i() => Blank();
        internal static object d5enFrSN1j() => Blank();
        internal static object PGeno1BAHq() => Blank();
        internal static object x5FniWbYLd() => Blank();
        internal static object WL0nr8t7gF() => Blank();
        internal static object cBtnK5MDum() => Blank();
        internal static object V9iKlO3Gdg() => Blank();
        internal static object Tr3KamtYGf() => Blank();
        internal static object D51KNAjQZw() => Blank();
        internal static object ATpJDpLQyB() => Blank();
        internal static object QcmJBxWuqj() => Blank();
        internal static object frQJlubYnZ() => Blank();
        internal static object Tj9Hs7ITd0() => Blank();
        internal static object rS5HPyuHSG() => Blank();
        internal static object yKDHinNVEB() => Blank();
    }
}

internal static class AppAccessor
{
    private static Image Blank() => new Bitmap(24, 24);

    internal static object tFovunrgCY() => Blank();
    internal static object IrFWHqPuGQ() => Blank();
    internal static object txTvIQA3FL() => Blank();
    internal static object D9hvmbROOt() => Blank();
    internal static object Pl2WeYcsY2() => Blank();
    internal static object JRpWA3PwEd() => Blank();
    internal static object Wkbv8oAjnv() => Blank();
}
