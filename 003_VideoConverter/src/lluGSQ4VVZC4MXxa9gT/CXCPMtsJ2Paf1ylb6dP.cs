using OptiVideoConverter;
using OptiVideoConverter.Logic;
using OptiVideoConverter.Settings;
using OptiVideoConverter.Utils;

namespace lluGSQ4VVZC4MXxa9gT
{
    internal partial class CXCPMtsJ2Paf1ylb6dP
    {
    }
}
