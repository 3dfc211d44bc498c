/*
 * Matches the field layout of the native WINDOWINFO structure; creating it through the constructor
 * sets cbSize before any native use.
 */
using System;
using System.Runtime.InteropServices;

namespace Utils.WinAPI
{
    [Serializable]
    public struct WindowInfo
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public WindowInfo(bool? filler)
            : this()
        {
            // The argument is ignored, null included; the constructor only fills cbSize with the
            // marshalled size, which the native side expects.
            cbSize = (uint)Marshal.SizeOf(typeof(WindowInfo));
        }

        public uint cbSize;
        public RECT rcWindow;
        public RECT rcClient;
        public uint dwStyle;
        public uint dwExStyle;
        public uint dwWindowStatus;
        public uint cxWindowBorders;
        public uint cyWindowBorders;
        public ushort atomWindowType;
        public ushort wCreatorVersion;
    }
}
