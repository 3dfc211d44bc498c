using System;
using System.Runtime.InteropServices;

namespace Utils.WinAPI.WinAPI
{
    /// <summary>
    /// Provides static methods to read system icons.
    /// </summary>
    /// <example> This sample shows how to call the <see cref="GetIcon(string)"/>  method.
    /// <code>
    /// // Get the icon of a given file as System.Drawing.Bitmap
    /// System.Drawing.Bitmap fileIcon = ExplorerIcons.GetIcon(@"C:\docs\readme.txt").ToBitmap();
    /// fileIcon.Save(@".\readme.bmp");
    /// </code>
    /// </example>
    /// <remarks> Friend of ShellAPI.cs</remarks>
    public class ExplorerIcons
    {
        /// <summary>
        /// This releases the icon handle that SHGetFileInfo creates when SHGFI_ICON is set. The
        /// caller owns that handle.
        /// </summary>
        [DllImport("user32.dll")]
        static extern bool DestroyIcon(IntPtr handle);

        /// <summary>
        /// Retrieves the small icon
        /// associated with the file specified
        /// </summary>
        /// <param name="fileName">The path where the file/folder resides</param>
        /// <returns>The icon associated with the file</returns>
        /// <example> This sample shows how to call the <see cref="GetIcon(string)"/>  method.
        /// <code>
        /// ExplorerIcons.GetIcon(@"C:\docs\readme.txt");
        /// </code>
        /// </example>
        public static System.Drawing.Icon GetIcon(string fileName)
        {
            // Combined, these flags ask for the small icon: 0x100 | 0x1 = 0x101.
            const int SHGFI_SMALLICON = 0x1, SHGFI_ICON = 0x100;

            ShellAPI.SHFILEINFO info = new ShellAPI.SHFILEINFO();

            IntPtr result = ShellAPI.SHGetFileInfo(
                fileName,
                ShellAPI.FILE_ATTRIBUTE_NORMAL,
                ref info,
                (uint)System.Runtime.InteropServices.Marshal.SizeOf(info),
                SHGFI_ICON | SHGFI_SMALLICON);

            if (result == null)
            {
                throw new System.IO.FileNotFoundException();
            }

            try
            {
                // The icon is cloned so the returned Icon stays usable after the handle is
                // destroyed below.
                return (System.Drawing.Icon)System.Drawing.Icon.FromHandle(info.hIcon).Clone();
            }
            finally
            {
                // This runs even when the clone throws, so the native handle is always released
                // once it has been obtained.
                DestroyIcon(info.hIcon);
            }

        }
    }
}
