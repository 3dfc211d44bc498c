/*
 * Wraps Win32 calls for error codes, process paths and passing a string to another window.
 * GetLastErrorCode reads the last recorded Win32 error, which GetHResult turns into an HRESULT and
 * GetMessage into text. GetProcessPath tries up to three lookups in turn, each on a handle closed
 * in a finally block. SendArgs delivers a string through WM_COPYDATA.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace Utils.WinAPI
{
    public static class Win32
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static long GetHResult(Win32Error errorCode)
        {
            // don't convert win32 error codes which are already valid hresults.
            if (((uint)errorCode & 0x80000000) == 0x80000000)
            {
                return (uint)errorCode;
            }

            // only convert the lower 16 bits of the win32 value
            return (uint)(unchecked((int)0x80070000 | ((int)errorCode & 0xffff)));
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static Win32Error GetLastErrorCode()
        {
            return (Win32Error)Marshal.GetLastWin32Error();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetMessage(Win32Error errorCode)
        {
            StringBuilder buffer = new StringBuilder(256);

            // FormatMessage writes the system text for the code into the 256-character buffer and
            // returns 0 on failure; in that case a fallback is built from resolved strings around
            // the formatted numeric code.
            if (Kernel32.FormatMessage(FormatMessageFlags.FromSystem | FormatMessageFlags.IgnoreInserts | FormatMessageFlags.ArgumentArray,
                    IntPtr.Zero, (uint)errorCode, 0, buffer, (uint)buffer.Capacity, IntPtr.Zero) == 0)
            {
                int code = (int)(uint)errorCode;
                return ResolveStringId(516) + code.ToString(ResolveStringId(554)) + ResolveStringId(560);
            }

            StringBuilder message = new StringBuilder();
            // Characters are copied until the first one that is not a letter, digit, punctuation,
            // symbol or whitespace; line breaks count as whitespace and are kept, and a resolved
            // substring is then removed.
            for (int i = 0; i < buffer.Length; i++)
            {
                char c = buffer[i];
                if (!(char.IsLetterOrDigit(c) || char.IsPunctuation(c) || char.IsSymbol(c) || char.IsWhiteSpace(c)))
                {
                    break;
                }

                message.Append(c);
            }

            return message.ToString().Replace(ResolveStringId(566), "");
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetProcessPath(int processid)
        {
            var buf = new StringBuilder(512);
            // The first lookup needs memory-read rights; GetModuleFileNameEx with a null module
            // handle gives the main executable's path, and a nonzero return is the length written.
            var processHandle = Kernel32.OpenProcess(ProcessAccessFlags.VMRead | ProcessAccessFlags.QueryInformation, false, processid);
            if (processHandle != IntPtr.Zero)
            {
                try
                {
                    if (PsAPI.GetModuleFileNameEx(processHandle, IntPtr.Zero, buf, (uint)buf.Capacity) != 0)
                    {
                        return buf.ToString();
                    }
                }
                finally
                {
                    Kernel32.CloseHandle(processHandle);
                }
            }

            // fallback
            processHandle = Kernel32.OpenProcess(ProcessAccessFlags.QueryInformation, false, processid);
            // The fallback needs only query rights; if even this open fails, the empty string
            // means no path was found.
            if (processHandle == IntPtr.Zero)
            {
                return string.Empty;
            }

            try
            {
                // size goes in as the buffer capacity and comes back as the count of characters
                // written; QueryFullProcessImageName is only tried when the major OS version is 6
                // or higher.
                uint size = (uint)buf.Capacity;
                if (System.Environment.OSVersion.Version.Major >= 6
                    && Kernel32.QueryFullProcessImageName(processHandle, 0, buf, ref size)
                    && size != 0)
                {
                    return buf.ToString();
                }

                // GetProcessImageFileName returns a device path, so its prefix is translated to a
                // drive letter below.
                if (PsAPI.GetProcessImageFileName(processHandle, buf, (uint)buf.Capacity) == 0)
                {
                    return string.Empty;
                }

                // The path is copied out first because the loop reuses buf for each QueryDosDevice
                // result.
                string path = buf.ToString();
                foreach (string drive in System.Environment.GetLogicalDrives())
                {
                    // For drive C:\ mapping to \Device\HarddiskVolume2, the path
                    // \Device\HarddiskVolume2\app.exe becomes C:\app.exe.
                    if (Kernel32.QueryDosDevice(drive.TrimEnd('\\'), buf, (uint)buf.Capacity) > 0 && path.StartsWith(buf.ToString()))
                    {
                        return drive.TrimEnd('\\') + path.Remove(0, buf.Length);
                    }
                }

                // No drive's device name prefixed the path.
                return string.Empty;
            }
            finally
            {
                Kernel32.CloseHandle(processHandle);
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool SendArgs(IntPtr targetHWnd, string args)
        {
            if (targetHWnd != IntPtr.Zero)
            {
                CopyDataStruct data = default(CopyDataStruct);
                try
                {
                    // Two bytes per UTF-16 character plus one character for the terminator, so
                    // "abc" gives 8 bytes.
                    data.cbData = (args.Length + 1) * 2;
                    // zero-initialised local memory
                    data.lpData = Kernel32.LocalAlloc(64, data.cbData);
                    // Only the characters are copied; the last two bytes stay zero from the
                    // allocation, so the receiver sees a null-terminated string.
                    Marshal.Copy(args.ToCharArray(), 0, data.lpData, args.Length);
                    data.dwData = (IntPtr)1;
                    // SendMessage does not return until the target handles WM_COPYDATA, so Dispose
                    // in the finally block runs only after the data has been read or the call has
                    // thrown.
                    User32.SendMessage(targetHWnd, WindowsMessages.WM_COPYDATA, IntPtr.Zero, ref data);
                }
                finally
                {
                    data.Dispose();
                }
            }

            // true is returned whether or not a window handle was given.
            return true;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static string ResolveStringId(int id)
        {
            // Looks up a string by numeric id through ResourceStrings.kRDZMOZKO and casts the
            // returned object.
            return (string)global::Resources.ResourceStrings.kRDZMOZKO(id);
        }
    }
}
