namespace AssemConverter.Converters
{
    /// <summary>
    /// Class for converting parameters
    /// </summary>
    public class ConvertParameters
    {
        /// <summary>
        /// Otput path
        /// </summary>
        public string OutputPath { get; set; }

        /// <summary>
        /// How verbose
        /// </summary>
        public int Verbosity { get; set; }

        /// <summary>
        /// Include element filter
        /// </summary>
        public ConvertFilter FilterList { get; set; }

        /// <summary>
        /// Include logged-only element filter
        /// </summary>
        public DebugConvertFilter DebugFilterList { get; set; }

        /// <summary>
        /// Handling unknown elements
        /// </summary>
        public UnknownElementHandling UnknownHandling { get; set; }

        /// <summary>
        /// Default constructor
        /// </summary>
        public ConvertParameters()
        {
            // Both filters start non-null, so callers can use them without first assigning them.
            FilterList = new ConvertFilter();
            DebugFilterList = new DebugConvertFilter();
        }
    }

    /// <summary>
    /// A new ConvertParameters holds the first member here, since an unset enum property is zero.
    /// </summary>
    public enum UnknownElementHandling
    {
        RawEntryOverwriteWarnling,
        ReRawEntry,
        RaiseException
    }
}
