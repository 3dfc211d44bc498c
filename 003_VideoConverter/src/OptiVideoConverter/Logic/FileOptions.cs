namespace OptiVideoConverter.Logic
{
    /// <summary>
    /// Class with source file options
    /// </summary>
    public class FileOptions
    {
        /// <summary>
        /// Source file
        /// </summary>
        public string SrcFile { get; set; }

        /// <summary>
        /// Destination path
        /// </summary>
        public string DestFile { get; set; }

        /// <summary>
        /// If set only conversion detection should be performed (no conversion)
        /// </summary>
        public bool TestProc { get; set; }

        /// <summary>
        /// Like the other bool options, this defaults to false when it is not set.
        /// </summary>
        public bool IsFolder { get; set; }
    }
}
