/*
 * Loads one skin sheet image from a folder under the application's startup path, cuts it into
 * fixed rectangles, and keeps each piece in static fields that other code reads through the Get
 * methods. LoadImages drives the work: CutIcons reads and stores the sheet, then for each piece
 * sets the shared CutRegion rectangle and passes the stored sheet and that rectangle to
 * ImagesCut.ImageCut. CutProfileButtons then cuts two more pieces from the same stored sheet. The
 * Store methods only forward their argument to a Set method or a shared field, and each Set method
 * casts the object it gets to Image or Bitmap.
 */
using System;
using System.Drawing;
using Microsoft.VisualBasic;
using CommonUtility;

//NOTE: 用于图片接口的代码块
namespace VideoConverterPro
{
    //NOTE:在此处放置ImagePack的相关变量
    static internal partial class SkinImages
    {
        #region "ImgProf-Edit"
        private static Image profileEditImage;
        #endregion

        #region "ImgProf-None"
        private static Image profileNoneImage;
        #endregion

        #region "ImgProf-Common"
        /// <summary>
        /// One rectangle shared by every cut; SetCutRegion overwrites it, so each CutImage call
        /// must come right after its own SetCutRegion call.
        /// </summary>
        public static ImagesCut.RElement CutRegion;
        #endregion

        #region "Img96"
        /// <summary>
        /// The whole loaded sheet; every piece is cut from it, so it must be stored before any cut
        /// runs.
        /// </summary>
        private static Bitmap sheetBitmap;
        #endregion

        #region "Ico_Define"
        /// <summary>
        /// Icon slots filled by the matching SetIcon methods; a slot stays null until its setter is
        /// called.
        /// </summary>
        private static Image icon01;
        private static Image icon02;
        private static Image icon03;
        private static Image icon04;
        private static Image icon05;
        private static Image icon06;
        private static Image icon07;
        private static Image icon08;
        private static Image icon09;
        private static Image icon10;
        private static Image icon11;
        private static Image icon12;
        private static Image icon13;
        private static Image icon14;
        private static Image icon15;
        private static Image icon16;
        private static Image icon17;
        #endregion

        // :Get And Set:
        #region "ImgProf-Edit"
        public static System.Drawing.Image GetProfileEditImage()
        {
            return profileEditImage;
        }
        /// <summary>
        /// The cast lets null through but throws InvalidCastException for any non-null object that
        /// is not an Image; the same holds for every setter here.
        /// </summary>
        public static void SetProfileEditImage(Object a)
        {
            profileEditImage = (Image)a;
        }
        #endregion
        #region "ImgProf-None"
        public static System.Drawing.Image GetProfileNoneImage()
        {
            return profileNoneImage;
        }
        public static void SetProfileNoneImage(Object a)
        {
            profileNoneImage = (Image)a;
        }
        #endregion
        #region "Img96"
        public static System.Drawing.Bitmap GetSheet()
        {
            return sheetBitmap;
        }
        /// <summary>
        /// Casts to Bitmap rather than Image, because ImagesCut.ImageCut is given the sheet as a
        /// Bitmap.
        /// </summary>
        public static void SetSheet(Object a)
        {
            sheetBitmap = (Bitmap)a;
        }
        #endregion
        #region "Ico_Define"
        public static System.Drawing.Image GetIcon01()
        {
            return icon01;
        }
        public static void SetIcon01(Object a)
        {
            icon01 = (Image)a;
        }
        public static System.Drawing.Image GetIcon02()
        {
            return icon02;
        }
        public static void SetIcon02(Object a)
        {
            icon02 = (Image)a;
        }
        public static System.Drawing.Image GetIcon03()
        {
            return icon03;
        }
        public static void SetIcon03(Object a)
        {
            icon03 = (Image)a;
        }
        public static System.Drawing.Image GetIcon04()
        {
            return icon04;
        }
        public static void SetIcon04(Object a)
        {
            icon04 = (Image)a;
        }
        public static System.Drawing.Image GetIcon05()
        {
            return icon05;
        }
        public static void SetIcon05(Object a)
        {
            icon05 = (Image)a;
        }
        public static System.Drawing.Image GetIcon06()
        {
            return icon06;
        }
        public static void SetIcon06(Object a)
        {
            icon06 = (Image)a;
        }
        public static System.Drawing.Image GetIcon07()
        {
            return icon07;
        }
        public static void SetIcon07(Object a)
        {
            icon07 = (Image)a;
        }
        public static System.Drawing.Image GetIcon08()
        {
            return icon08;
        }
        public static void SetIcon08(Object a)
        {
            icon08 = (Image)a;
        }
        public static System.Drawing.Image GetIcon09()
        {
            return icon09;
        }
        public static void SetIcon09(Object a)
        {
            icon09 = (Image)a;
        }
        public static System.Drawing.Image GetIcon10()
        {
            return icon10;
        }
        public static void SetIcon10(Object a)
        {
            icon10 = (Image)a;
        }
        public static System.Drawing.Image GetIcon11()
        {
            return icon11;
        }
        public static void SetIcon11(Object a)
        {
            icon11 = (Image)a;
        }
        public static System.Drawing.Image GetIcon12()
        {
            return icon12;
        }
        public static void SetIcon12(Object a)
        {
            icon12 = (Image)a;
        }
        public static System.Drawing.Image GetIcon13()
        {
            return icon13;
        }
        public static void SetIcon13(Object a)
        {
            icon13 = (Image)a;
        }
        public static System.Drawing.Image GetIcon14()
        {
            return icon14;
        }
        public static void SetIcon14(Object a)
        {
            icon14 = (Image)a;
        }
        public static System.Drawing.Image GetIcon15()
        {
            return icon15;
        }
        public static void SetIcon15(Object a)
        {
            icon15 = (Image)a;
        }
        public static System.Drawing.Image GetIcon16()
        {
            return icon16;
        }
        public static void SetIcon16(Object a)
        {
            icon16 = (Image)a;
        }
        public static System.Drawing.Image GetIcon17()
        {
            return icon17;
        }
        public static void SetIcon17(Object a)
        {
            icon17 = (Image)a;
        }
        #endregion

        /// <summary>
        /// Loads and stores the sheet, then cuts seventeen pieces in order; it must run before
        /// CutProfileButtons, which uses the sheet stored here.
        /// </summary>
        private static void CutIcons()
        {
            // If LoadImageFile returns null, the null is stored as the sheet as it is, and the
            // cuts below receive that null sheet.
            StoreSheet((Bitmap)LoadImageFile(GetString(3690), (string)GetString(41158)));

            // Arguments are left, top, width and height: this piece is 25 by 16 pixels starting at
            // x 287, y 384.
            SetCutRegion(287, 384, 25, 16);
            StoreIcon01(CutImage(SheetObject(), CutRegion));

            SetCutRegion(318, 384, 25, 16);
            StoreIcon02(CutImage(SheetObject(), CutRegion));

            // The third to sixth pieces go to the shared fields imgFormat, imgResolution,
            // imgDuration and imgFileSize instead of icon03 to icon06, so those four icon slots
            // are left as they were.
            SetCutRegion(167, 488, 16, 16);
            StoreFormatImage(CutImage(SheetObject(), CutRegion));

            SetCutRegion(110, 488, 16, 16);
            StoreResolutionImage(CutImage(SheetObject(), CutRegion));

            SetCutRegion(148, 488, 16, 16);
            StoreDurationImage(CutImage(SheetObject(), CutRegion));

            SetCutRegion(73, 488, 16, 16);
            StoreFileSizeImage(CutImage(SheetObject(), CutRegion));

            SetCutRegion(88, 488, 16, 16);
            StoreIcon07(CutImage(SheetObject(), CutRegion));

            SetCutRegion(184, 488, 12, 16);
            StoreIcon08(CutImage(SheetObject(), CutRegion));

            SetCutRegion(9, 384, 17, 17);
            StoreIcon09(CutImage(SheetObject(), CutRegion));

            SetCutRegion(27, 384, 17, 17);
            StoreIcon10(CutImage(SheetObject(), CutRegion));

            SetCutRegion(79, 384, 17, 17);
            StoreIcon11(CutImage(SheetObject(), CutRegion));

            SetCutRegion(152, 384, 17, 17);
            StoreIcon12(CutImage(SheetObject(), CutRegion));

            // This piece and the next are 820 by 12 pixel strips taken 16 rows apart, at y 687 and
            // y 703.
            SetCutRegion(0, 687, 820, 12);
            StoreIcon13(CutImage(SheetObject(), CutRegion));

            SetCutRegion(0, 703, 820, 12);
            StoreIcon14(CutImage(SheetObject(), CutRegion));

            SetCutRegion(4, 598, 22, 15);
            StoreIcon15(CutImage(SheetObject(), CutRegion));

            SetCutRegion(41, 595, 17, 17);
            StoreIcon16(CutImage(SheetObject(), CutRegion));

            // The largest piece, 85 by 60 pixels from x 459, y 612.
            SetCutRegion(459, 612, 85, 60);
            StoreIcon17(CutImage(SheetObject(), CutRegion));
        }

        /// <summary>
        /// Public entry point; the order matters because CutIcons stores the sheet that
        /// CutProfileButtons cuts from.
        /// </summary>
        public static void LoadImages()
        {
            CutIcons();
            CutProfileButtons();
        }

        /// <summary>
        /// Two 37 by 17 pieces on row 384, one starting at x 420 and one at x 459, cut from
        /// whatever sheet is stored at the time of the call.
        /// </summary>
        private static void CutProfileButtons()
        {
            SetCutRegion(420, 384, 37, 17);
            StoreProfileNoneImage(CutImage(SheetObject(), CutRegion));

            SetCutRegion(459, 384, 37, 17);
            StoreProfileEditImage(CutImage(SheetObject(), CutRegion));
        }

        /// <summary>
        /// Writes all four fields of the shared CutRegion; nothing is checked against the sheet
        /// size here.
        /// </summary>
        private static void SetCutRegion(int left, int top, int width, int height)
        {
            CutRegion.left = left;
            CutRegion.Top = top;
            CutRegion.Width = width;
            CutRegion.Height = height;
        }

        /// <summary>
        /// Builds the file path from the startup folder and string table entries, and returns null
        /// rather than throwing when the folder or the file is absent.
        /// </summary>
        private static Image LoadImageFile(object name, string extension = ".png")
        {
            // Plain concatenation with no separator added, so any separator must already be in the
            // pieces joined.
            string folder = (string)JoinPath(ApplicationFolder(), GetString(41170));
            if (!FolderExists(folder))
            {
                // A missing folder returns null with no message, unlike a missing file below.
                return null;
            }

            // Folder, a string table entry, the trimmed name and the extension are joined in that
            // order; for example, the pieces "a", "b", "c" and ".png" give "abc.png".
            string path = (string)JoinPath4(folder, GetString(10834), TrimText(name), extension);
            if (!FileExists(path))
            {
                // Shows the full path that was not found in an OK-only message box, with no title
                // passed, before returning null.
                ShowMessage(path, MsgBoxStyle.OkOnly, null);
                return null;
            }

            // Image.FromFile keeps the file open until the returned image is disposed.
            return (Image)ReadImage(path);
        }
        #region "precompiler"
        #region "Image/Bitmap Pack"
        #region "VisualNET"
        // 引用内部使用的方法
        internal static object SheetObject()
        {
            // Returns the stored sheet typed as object; CutImage casts it back to Bitmap.
            return GetSheet();
        }
        // 引用内部使用的方法
        internal static object CutImage(object a, ImagesCut.RElement e)
        {
            // The cast to Bitmap throws InvalidCastException if the object is not null and not a
            // Bitmap.
            return ImagesCut.ImageCut((Bitmap)a, e);
        }

        // 引用内部使用的方法
        internal static void StoreProfileNoneImage(object a)
        {
            SetProfileNoneImage(a);
        }

        // 引用内部使用的方法
        internal static void StoreProfileEditImage(object a)
        {
            SetProfileEditImage(a);
        }
        #endregion

        // 引用内部使用的方法
        internal static bool AlwaysTrue()
        {
            // Constant result; neither this method nor AlwaysFalse reads any state.
            return true;
        }

        // 引用内部使用的方法
        internal static bool AlwaysFalse() => false;

        // 引用内部使用的方法
        internal static object GetString(int a)
        {
            // Returns whatever that call yields for the given integer key; the keys used in this
            // class are passed through unchanged.
            return lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(a);
        }



        //NOTE: A Method to define and set a Bitmap
        internal static void StoreSheet(object a)
        {
            // Forwards to SetSheet, so a non-null value must be a Bitmap.
            SetSheet(a);
        }
        #region "Define a Image"
        //NOTE: A Method to define and set a Image
        // 引用内部使用的方法
        internal static void StoreIcon01(object a)
        {
            SetIcon01(a);
        }
        // 引用内部使用的方法
        internal static void StoreIcon02(object a)
        {
            SetIcon02(a);
        }

        // 引用内部使用的方法
        internal static void StoreFormatImage(object a)
        {
            // Stores the object untyped in the shared field imgFormat; no cast is applied here,
            // unlike the numbered icon slots, and the next three Store methods behave the same
            // way.
            imgFormat = a;
        }

        // 引用内部使用的方法
        internal static void StoreResolutionImage(object a)
        {
            imgResolution = a;
        }

        // 引用内部使用的方法
        internal static void StoreDurationImage(object a)
        {
            imgDuration = a;
        }

        // 引用内部使用的方法
        internal static void StoreFileSizeImage(object a)
        {
            imgFileSize = a;
        }
        //NOTE: A Method to define and set a Image
        // 引用内部使用的方法
        internal static void StoreIcon07(object a)
        {
            SetIcon07(a);
        }
        // 引用内部使用的方法
        internal static void StoreIcon08(object a)
        {
            SetIcon08(a);
        }

        // 引用内部使用的方法
        internal static void StoreIcon09(object a)
        {
            SetIcon09(a);
        }

        // 引用内部使用的方法
        internal static void StoreIcon10(object a)
        {
            SetIcon10(a);
        }

        // 引用内部使用的方法
        internal static void StoreIcon11(object a)
        {
            SetIcon11(a);
        }

        // 引用内部使用的方法
        internal static void StoreIcon12(object a)
        {
            SetIcon12(a);
        }

        // 引用内部使用的方法
        internal static void StoreIcon13(object a)
        {
            SetIcon13(a);
        }

        // 引用内部使用的方法
        internal static void StoreIcon14(object a)
        {
            SetIcon14(a);
        }

        // 引用内部使用的方法
        internal static void StoreIcon15(object a)
        {
            SetIcon15(a);
        }

        // 引用内部使用的方法
        internal static void StoreIcon16(object a)
        {
            SetIcon16(a);
        }

        // 引用内部使用的方法
        internal static void StoreIcon17(object a)
        {
            SetIcon17(a);
        }
        #endregion
        #endregion
        #region "APInfo"
        #region "Chatacter"
        // 引用内部使用的方法
        internal static object TrimText(object a)
        {
            // Casts to string before trimming, so a null name throws NullReferenceException and a
            // non-string throws InvalidCastException.
            return ((string)a).Trim();
        }
        #endregion
        #region "System Control"
        // 引用内部使用的方法
        internal static void RunCutIcons()
        {
            // Wrapper that runs CutIcons, which reloads the sheet from disk each time it is
            // called.
            CutIcons();
        }
        // 引用内部使用的方法
        internal static void RunCutProfileButtons()
        {
            CutProfileButtons();
        }
        #endregion

        #region "FileSystem"
        #region "Folder Name"
        //Get Folder Name
        // 引用内部使用的方法
        internal static object ApplicationFolder()
        {
            // The folder of the running executable, as given by Windows Forms, with no trailing
            // separator.
            return System.Windows.Forms.Application.StartupPath;
        }

        // 引用内部使用的方法
        internal static object JoinPath4(object a, object e, object g, object h)
        {
            // Joins four pieces with no separator added; each argument must be a string or null,
            // and a null piece adds nothing.
            return (string)a + (string)e + (string)g + (string)h;
        }

        // 引用内部使用的方法
        internal static object JoinPath(object a, object e)
        {
            // Two-piece form of JoinPath4, with the same rules.
            return (string)a + (string)e;
        }
        //NOTE:Folder Exists
        // 引用内部使用的方法
        internal static bool FolderExists(object a)
        {
            // Directory.Exists returns false for a null or invalid path rather than throwing.
            return System.IO.Directory.Exists((string)a);
        }
        #endregion
        #region "File Name"
        //NOTE:File Exists
        // 引用内部使用的方法
        internal static bool FileExists(object a)
        {
            return System.IO.File.Exists((string)a);
        }
        #endregion

        // 引用内部使用的方法
        internal static object ReadImage(object a)
        {
            // Throws if the file is not a readable image; LoadImageFile checks only that the file
            // exists before calling this.
            return Image.FromFile((string)a);
        }
        #endregion

        // 引用内部使用的方法
        internal static Microsoft.VisualBasic.MsgBoxResult ShowMessage(object a, MsgBoxStyle e, object g)
        {
            // Thin wrapper over the Visual Basic MsgBox; the third argument is the title, and the
            // result reports which button was pressed.
            return Interaction.MsgBox(a, e, g);
        }
        #endregion
        #endregion

        #region "ImgPack"
        /// <summary>
        /// Plain value type holding four integers, with no behavior of its own.
        /// </summary>
        public struct IntQuad
        {
            public int Value1;
            public int Value2;
            public int Value3;
            public int Value4;
        }
        #endregion

    }
}
