/*
 * Detects a second running copy through a named mutex named after the entry assembly's full name,
 * so each launch of the same assembly asks for the same mutex. CreateMutex returns true only in
 * the process that created it.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Threading;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
    [StandardModule()]
    public sealed class SingleInstance
    {
        private static Mutex _mutex;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool CreateMutex()
        {
            bool createdNew = false;
            try
            {
                // The mutex is initially owned, so the creating process holds it; if this throws,
                // createdNew stays false, which reads as another copy running.
                _mutex = new Mutex(true, Assembly.GetEntryAssembly().FullName, out createdNew);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
            return createdNew;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void ReleaseMutex()
        {
            try
            {
                // Null if CreateMutex was never called or if it threw before assigning.
                if (_mutex != null)
                {
                    _mutex.Close();
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }
    }
}
