using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using log4net;
using OptiVideoConverter.Settings;
using OptiVideoConverter.Utils;

namespace OptiVideoConverter.Logic
{
    /// <summary>
    /// Class to proceed files conversion.
    /// </summary>
    public class ConvertProcessor
    {
        /// <summary>
        /// Number of use cores
        /// </summary>
        public int UseCoresNumber { get; set; }

        /// <summary>
        /// Process priority
        /// </summary>
        public ProcessPriorityClass ProcessPriority { get; set; }

        /// <summary>
        /// If true only on file should be processed
        /// </summary>
        public bool TestProc { get; set; }

        /// <summary>
        /// List of files with OptionsEntry
        /// </summary>
        public IEnumerable<FileOptions> FilesToProcess { get; set; }
    }
}
