using System.Security.Principal;

namespace OptiVideoConverter.Common
{
    internal partial class WindowsIdentity
    {
    }
}
