using System.Drawing;
using Microsoft.VisualBasic.CompilerServices;
using lluGSQ4VVZC4MXxa9gT;

namespace OptiVideoConverter.Themes
{
    /// <summary>
    /// Default color scheme
    /// </summary>
    [StandardModule]
    internal sealed class ColorScheme
    {
        static ColorScheme()
        {
            AppWindow = Color.FromArgb(0, 255, 255);
            AppWindowBright = Color.FromArgb(0, 216, 216);
            AppWindowMenus = Color.FromArgb(39, 224, 218);
            AppTextMenuSelected = Color.FromArgb(230, 233, 240);
            SidebarDark = Color.FromArgb(238, 241, 245);
            AppTextBoxBorder = Color.FromArgb(224, 234, 252);
            AppActionTint = Color.FromArgb(177, 177, 177);
            AppButtonActive = Color.FromArgb(70, 66, 67);
            AppWindowTitleText = Color.FromArgb(70, 66, 67);
            AppActionMenuCheck = Color.FromArgb(70, 66, 67);
            AppScrollbarThumb = ColorTranslator.FromHtml((string)TPsMX64abA0ZD432xn4.a9jSINMp8p(3960));
            AppWindowBorderUnfocused = ColorTranslator.FromHtml((string)TPsMX64abA0ZD432xn4.a9jSINMp8p(3960));
            AppButton = ColorTranslator.FromHtml((string)TPsMX64abA0ZD432xn4.a9jSINMp8p(41202));
            AppButtonDisabled = Color.White;
            AppButtonText = Color.White;
        }

        /// <summary>
        /// AppWindow
        /// </summary>
        public static Color AppWindow { get; set; }

        /// <summary>
        /// AppWindowBright
        /// </summary>
        public static Color AppWindowBright { get; set; }

        /// <summary>
        /// AppWindowMenus
        /// </summary>
        public static Color AppWindowMenus { get; set; }

        /// <summary>
        /// AppTextMenuSelected
        /// </summary>
        public static Color AppTextMenuSelected { get; set; }

        /// <summary>
        /// SidebarDark
        /// </summary>
        public static Color SidebarDark { get; set; }

        /// <summary>
        /// AppTextBoxBorder
        /// </summary>
        public static Color AppTextBoxBorder { get; set; }

        /// <summary>
        /// AppActionTint
        /// </summary>
        public static Color AppActionTint { get; set; }

        /// <summary>
        /// AppButtonActive
        /// </summary>
        public static Color AppButtonActive { get; set; }

        /// <summary>
        /// AppWindowTitleText
        /// </summary>
        public static Color AppWindowTitleText { get; set; }

        /// <summary>
        /// AppActionMenuCheck
        /// </summary>
        public static Color AppActionMenuCheck { get; set; }

        /// <summary>
        /// AppScrollbarThumb
        /// </summary>
        public static Color AppScrollbarThumb { get; set; }

        /// <summary>
        /// AppWindowBorderUnfocused
        /// </summary>
        public static Color AppWindowBorderUnfocused { get; set; }

        /// <summary>
        /// AppButton
        /// </summary>
        public static Color AppButton { get; set; }

        /// <summary>
        /// AppButtonDisabled
        /// </summary>
        public static Color AppButtonDisabled { get; set; }

        /// <summary>
        /// AppButtonText
        /// </summary>
        public static Color AppButtonText { get; set; }
    }
}
