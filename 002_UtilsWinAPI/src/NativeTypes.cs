/*
 * Declares the Win32 interop surface: error codes, structs laid out like their native
 * counterparts, flag enums, and P/Invoke entry points into kernel32, psapi and user32.
 * CopyDataStruct carries a WM_COPYDATA payload through User32.SendMessage, and its Dispose
 * releases lpData with Kernel32.LocalFree, so lpData is expected to come from LocalAlloc. Every
 * import sets SetLastError, so Marshal.GetLastWin32Error gives the failure code right after a
 * failed call.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace Utils.WinAPI
{
    /// <summary>
    /// Values equal the Win32 system error codes, so a GetLastWin32Error result can be cast to this
    /// enum.
    /// </summary>
    public enum Win32Error : uint
    {
        ERROR_SUCCESS = 0,
        ERROR_FILE_NOT_FOUND = 2,
        ERROR_ACCESS_DENIED = 5,
        ERROR_ALREADY_EXISTS = 183
    }

    /// <summary>
    /// Sequential layout keeps the Left, Top, Right, Bottom order, so the struct marshals as a
    /// native RECT.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential)]
    public struct RECT
    {
        public int Left;
        public int Top;
        public int Right;
        public int Bottom;
    }

    [Serializable]
    [StructLayout(LayoutKind.Sequential)]
    public struct POINT
    {
        public int X;
        public int Y;
    }

    /// <summary>
    /// Bit values combine with |, as the flags field of WINDOWPLACEMENT expects.
    /// </summary>
    [Flags]
    public enum WindowPlacementFlags : uint
    {
        None = 0,
        SetMinPosition = 1,
        RestoreToMaximized = 2,
        AsyncWindowPlacement = 4
    }

    /// <summary>
    /// Numbers are the SW_ constants that ShowWindow takes.
    /// </summary>
    public enum ShowWindowCommand
    {
        Hide = 0,
        Normal = 1,
        ShowMinimized = 2,
        ShowMaximized = 3,
        ShowNoActivate = 4,
        Show = 5,
        Minimize = 6,
        ShowMinNoActive = 7,
        ShowNA = 8,
        Restore = 9,
        ShowDefault = 10,
        ForceMinimize = 11
    }

    /// <summary>
    /// IgnoreInserts with FromSystem lets FormatMessage render a system error text without insert
    /// arguments.
    /// </summary>
    [Flags]
    internal enum FormatMessageFlags : uint
    {
        IgnoreInserts = 0x200,
        FromSystem = 0x1000,
        ArgumentArray = 0x2000
    }

    [Flags]
    internal enum ProcessAccessFlags : uint
    {
        QueryInformation = 0x400,
        VMRead = 0x10
    }

    internal static class WindowsMessages
    {
        public const uint WM_COPYDATA = 0x004A;
    }

    /// <summary>
    /// Field order mirrors native COPYDATASTRUCT; cbData is the byte length of the block at lpData.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct CopyDataStruct : IDisposable
    {
        public IntPtr dwData;
        public int cbData;
        public IntPtr lpData;

        public void Dispose()
        {
            // Resetting lpData makes a second Dispose on this instance a no-op; a copy of the
            // struct made earlier still holds the pointer.
            if (lpData != IntPtr.Zero)
            {
                Kernel32.LocalFree(lpData);
                lpData = IntPtr.Zero;
            }
        }
    }

    internal static class Kernel32
    {
        [DllImport("kernel32.dll", SetLastError = true, CharSet = CharSet.Unicode)]
        public static extern uint FormatMessage(FormatMessageFlags dwFlags, IntPtr lpSource, uint dwMessageId, uint dwLanguageId, StringBuilder lpBuffer, uint nSize, IntPtr arguments);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern IntPtr LocalAlloc(uint uFlags, int uBytes);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern IntPtr LocalFree(IntPtr hMem);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern IntPtr OpenProcess(ProcessAccessFlags dwDesiredAccess, bool bInheritHandle, int dwProcessId);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool CloseHandle(IntPtr hObject);

        /// <summary>
        /// lpdwSize goes in as the buffer capacity in characters and comes back as the characters
        /// written.
        /// </summary>
        [DllImport("kernel32.dll", SetLastError = true, CharSet = CharSet.Unicode)]
        public static extern bool QueryFullProcessImageName(IntPtr hProcess, uint dwFlags, StringBuilder lpExeName, ref uint lpdwSize);

        [DllImport("kernel32.dll", SetLastError = true, CharSet = CharSet.Unicode)]
        public static extern uint QueryDosDevice(string lpDeviceName, StringBuilder lpTargetPath, uint ucchMax);
    }

    internal static class PsAPI
    {
        [DllImport("psapi.dll", SetLastError = true, CharSet = CharSet.Unicode)]
        public static extern uint GetModuleFileNameEx(IntPtr hProcess, IntPtr hModule, StringBuilder lpBaseName, uint nSize);

        [DllImport("psapi.dll", SetLastError = true, CharSet = CharSet.Unicode)]
        public static extern uint GetProcessImageFileName(IntPtr hProcess, StringBuilder lpImageFileName, uint nSize);
    }

    public static class User32
    {
        /// <summary>
        /// Passing the struct by ref hands its address as lParam, which WM_COPYDATA requires.
        /// </summary>
        [DllImport("user32.dll", SetLastError = true)]
        internal static extern IntPtr SendMessage(IntPtr hWnd, uint msg, IntPtr wParam, ref CopyDataStruct lParam);

        /// <summary>
        /// The same hWnd and id must be given to UnregisterHotKey to release the key.
        /// </summary>
        [DllImport("user32.dll", SetLastError = true)]
        public static extern bool RegisterHotKey(IntPtr hWnd, int id, uint fsModifiers, uint vk);

        [DllImport("user32.dll", SetLastError = true)]
        public static extern bool UnregisterHotKey(IntPtr hWnd, int id);
    }
}
