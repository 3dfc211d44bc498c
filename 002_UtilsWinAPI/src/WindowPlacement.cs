/*
 * Matches the native WINDOWPLACEMENT layout, where Length must hold the structure's size before
 * native calls accept it.
 */
using System;
using System.Runtime.InteropServices;

namespace Utils.WinAPI
{
    [Serializable]
    public struct WindowPlacement
    {
        public int Length;
        public WindowPlacementFlags Flags;
        public ShowWindowCommand ShowCmd;
        public POINT MinPosition;
        public POINT MaxPosition;
        public RECT NormalPosition;

        public static WindowPlacement Default
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                WindowPlacement result = default(WindowPlacement);
                // default leaves the flags, show command and positions zero; Length takes the
                // marshalled size rather than the managed one.
                result.Length = Marshal.SizeOf(result);
                return result;
            }
        }
    }
}
