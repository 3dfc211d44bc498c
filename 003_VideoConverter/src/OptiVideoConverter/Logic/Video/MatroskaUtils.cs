using log4net;

namespace OptiVideoConverter.Logic.Video
{
    /// <summary>
    /// Util methods to work with Matroska files.
    /// </summary>
    public static class MatroskaUtils
    {
    }
}
