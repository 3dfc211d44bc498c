namespace AssemConverter.ElementsSet
{
    /// <summary>
    /// Tags managment class without corresponding data manipulation (based on XSD analysis)
    /// </summary>
    ///
    /// <remarks>
    /// Parsing file with xsd2code (available on http://codeproject.com/).
    ///
    /// Please, take attention that latest publicated EBML and Matroska XML definition and some operating
    /// software can still treat some content as broken file.
    /// The current XSD was analyzed and compared to ".MKV" format to establish compatibility.
    /// </remarks>
    ///
    /// <version>Auto-Generated</version>
    public partial class Elements
    {
    }
}
