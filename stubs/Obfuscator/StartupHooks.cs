// Stand-in for the obfuscator's runtime start-up hooks, which some generated helpers call before
// they run. The obfuscator's runtime is not part of the program and there is nothing to set up,
// so the hooks return at once.
namespace K8Mm4Y4rW64B2np3XQj
{
    internal static class CrH84N4xB2LTrpjNZvf
    {
        internal static void mvbcSwIzxmZfa()
        {
        }
    }
}

namespace Bootstrap
{
    internal static class ApplicationStartup
    {
        internal static void mvbcSwIzxmZfa()
        {
        }
    }
}

// The two hooks Main calls: before it reads the command line, and after the product's identity is set.
namespace LibraryBootstrap
{
    internal static class RuntimeInitializer
    {
        internal static void Initialize()
        {
        }
    }
}

namespace ApplicationLauncher
{
    internal static class StartupHelper
    {
        internal static void Run()
        {
        }
    }
}
