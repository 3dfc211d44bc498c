// Stand-in for the operating system's shutdown, lock and sleep, which the after-conversion choice
// asks for. It does not act: each request is recorded as one line ("SystemOperation Shutdown" ...)
// in the file named by $VC_STUB_LOG (default /tmp/vc-stubs.log), the same log as the file-manager
// stand-in in stubs/bin.
using System;
using System.IO;

namespace AppCore
{
    public static class SystemOperation
    {
        public static void Shutdown() => Record(nameof(Shutdown));

        public static void Lock() => Record(nameof(Lock));

        public static void Sleep() => Record(nameof(Sleep));

        private static void Record(string request)
        {
            string log = Environment.GetEnvironmentVariable("VC_STUB_LOG");
            File.AppendAllText(string.IsNullOrEmpty(log) ? Path.Combine(Path.GetTempPath(), "vc-stubs.log") : log, "SystemOperation " + request + Environment.NewLine);
        }
    }
}
