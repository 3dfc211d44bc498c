/*
 * Declares the User32 GetKeyState import so callers can read a key's state by virtual-key code.
 */
namespace VideoConverter
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    public class FunApi
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public FunApi()
        {
        }

        /// <summary>
        /// The Win32 result sets the high bit while the key is down and the low bit when a toggle
        /// key is on.
        /// </summary>
        [DllImport("User32.dll", EntryPoint = "GetKeyState")]
        public static extern Int16 GetKeyState(ApiStruct.VirtualKeyCodes vKey);
    }
}
