// Stand-ins for the maker's missing resource assemblies (ProfileImages, AConvertImages, CommonSourceManager).
// The art is missing: every image is a blank placeholder, made once.
using System.Drawing;
using ResourceStandIns;

namespace ProfileImages
{
	public static class Images
	{
		public static Bitmap edit_wartermark_font => Placeholder.Image("PI." + nameof(edit_wartermark_font), 20, 20);
		public static Bitmap edit_wartermark_font_hover => Placeholder.Image("PI." + nameof(edit_wartermark_font_hover), 20, 20);
		public static Bitmap edit_wartermark_font_down => Placeholder.Image("PI." + nameof(edit_wartermark_font_down), 20, 20);
		public static Bitmap edit_wartermark_fold => Placeholder.Image("PI." + nameof(edit_wartermark_fold), 20, 20);
		public static Bitmap edit_wartermark_fold_hover => Placeholder.Image("PI." + nameof(edit_wartermark_fold_hover), 20, 20);
		public static Bitmap edit_wartermark_fold_down => Placeholder.Image("PI." + nameof(edit_wartermark_fold_down), 20, 20);
		public static Bitmap profile_mp4 => Placeholder.Image("PI." + nameof(profile_mp4), 48, 48);
		public static Bitmap profile_mp4_same_as_source => Placeholder.Image("PI." + nameof(profile_mp4_same_as_source), 48, 48);
		public static Bitmap profile_arrow_in => Placeholder.Image("PI." + nameof(profile_arrow_in), 12, 12);
		public static Bitmap profile_info => Placeholder.Image("PI." + nameof(profile_info), 16, 16);
	}

	public static class Resources
	{
		/// <summary>The picture of the settings window's left panel.</summary>
		public static Image GetLeftPanelLog() => Placeholder.Image("PI.LeftPanelLog", 160, 400);
	}
}

namespace AConvertImages
{
	public static class AConvert
	{
		public static Bitmap Image_Convert => Placeholder.Image("AC." + nameof(Image_Convert), 120, 40);
		public static Bitmap Image_Stop => Placeholder.Image("AC." + nameof(Image_Stop), 120, 40);
	}
}

namespace CommonSourceManager.Skin
{
	public static class Default
	{
		public static Bitmap Res_打开目录normal => Placeholder.Image("CSM." + nameof(Res_打开目录normal), 24, 24);
		public static Bitmap Res_打开目录hover => Placeholder.Image("CSM." + nameof(Res_打开目录hover), 24, 24);
		public static Bitmap Res_打开目录down => Placeholder.Image("CSM." + nameof(Res_打开目录down), 24, 24);
		public static Bitmap Res_浏览文件normal => Placeholder.Image("CSM." + nameof(Res_浏览文件normal), 24, 24);
		public static Bitmap Res_浏览文件hover => Placeholder.Image("CSM." + nameof(Res_浏览文件hover), 24, 24);
		public static Bitmap Res_浏览文件down => Placeholder.Image("CSM." + nameof(Res_浏览文件down), 24, 24);
	}
}
