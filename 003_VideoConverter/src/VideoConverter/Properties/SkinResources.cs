// Skin images and colours used by the program's own forms. The art is missing: blank placeholders, made once.
using System.Drawing;
using ResourceStandIns;

namespace VideoConverter
{
	/// <summary>Title-bar button images of the main frame.</summary>
	public static class SkinImages
	{
		/// <summary>
		/// Keys carry a "Skin." prefix, e.g. "Skin.CloseNormal", so they never match the "My." keys
		/// of VideoConverter.My.Resources, whose title-bar images have other names but the same 30
		/// by 30 size.
		/// </summary>
		public static Bitmap CloseDown => Placeholder.Image("Skin." + nameof(CloseDown), 30, 30);
		public static Bitmap CloseHover => Placeholder.Image("Skin." + nameof(CloseHover), 30, 30);
		public static Bitmap CloseNormal => Placeholder.Image("Skin." + nameof(CloseNormal), 30, 30);
		public static Bitmap RestoreNormal => Placeholder.Image("Skin." + nameof(RestoreNormal), 30, 30);
		public static Bitmap MaximizeNormal => Placeholder.Image("Skin." + nameof(MaximizeNormal), 30, 30);
		public static Bitmap RestoreDown => Placeholder.Image("Skin." + nameof(RestoreDown), 30, 30);
		public static Bitmap MaximizeDown => Placeholder.Image("Skin." + nameof(MaximizeDown), 30, 30);
		public static Bitmap RestoreHover => Placeholder.Image("Skin." + nameof(RestoreHover), 30, 30);
		public static Bitmap MaximizeHover => Placeholder.Image("Skin." + nameof(MaximizeHover), 30, 30);
		public static Bitmap MinimizeDown => Placeholder.Image("Skin." + nameof(MinimizeDown), 30, 30);
		public static Bitmap MinimizeHover => Placeholder.Image("Skin." + nameof(MinimizeHover), 30, 30);
		public static Bitmap MinimizeNormal => Placeholder.Image("Skin." + nameof(MinimizeNormal), 30, 30);
		/// <summary>
		/// The Menu images follow the Normal, Hover and Down pattern of the window buttons, so each
		/// button here has a full set.
		/// </summary>
		public static Bitmap MenuDown => Placeholder.Image("Skin." + nameof(MenuDown), 30, 30);
		public static Bitmap MenuHover => Placeholder.Image("Skin." + nameof(MenuHover), 30, 30);
		public static Bitmap MenuNormal => Placeholder.Image("Skin." + nameof(MenuNormal), 30, 30);
	}

	/// <summary>
	/// Keys are the bare property names, as in Properties.Resources, not prefixed as in SkinImages.
	/// </summary>
	public static class ResourceImages
	{
		public static Bitmap icons8_delete_trash_48 => Placeholder.Image(nameof(icons8_delete_trash_48), 48, 48);
		public static Bitmap icons8_info_48__1_ => Placeholder.Image(nameof(icons8_info_48__1_), 48, 48);
		public static Bitmap IconInformation => Placeholder.Image(nameof(IconInformation), 32, 32);
		public static Bitmap IconQuestion => Placeholder.Image(nameof(IconQuestion), 32, 32);
	}

	public static class Resource
	{
		public static Bitmap PullUpClose => Placeholder.Image(nameof(PullUpClose), 16, 16);
		public static Bitmap PullUpClose_Over => Placeholder.Image(nameof(PullUpClose_Over), 16, 16);
		public static Bitmap PullUpClose_Down => Placeholder.Image(nameof(PullUpClose_Down), 16, 16);
	}

	/// <summary>
	/// The format has only the {0} slot, so string.Format with it returns the product name
	/// unchanged.
	/// </summary>
	public static class Res
	{
		/// <summary>Format of the logo text drawn on thumbnails; {0} is the product name.</summary>
		public static string AppLogo_Text => "{0}";
	}

	/// <summary>
	/// The colours are get-only auto-properties, each set once by its initializer and returned
	/// unchanged on every read, unlike the image properties.
	/// </summary>
	public static class SkinColors
	{
		/// <summary>
		/// FromArgb with three arguments makes opaque colours, with alpha 255.
		/// </summary>
		public static Color HeaderBack { get; } = Color.FromArgb(42, 40, 40);
		/// <summary>
		/// CompanyText equals AppColors.ProgramWindowBrush at (160, 160, 160), but each is its own
		/// value, so changing one leaves the other.
		/// </summary>
		public static Color CompanyText { get; } = Color.FromArgb(160, 160, 160);
		public static Color TitleText { get; } = Color.White;
		/// <summary>
		/// HeaderLine equals RecordBaseColors.ControlBorderMuted, and MainColor equals
		/// RecordBaseColors.SidebarSeparatorColor. These are separate definitions, so each pair has
		/// to be kept in step by hand.
		/// </summary>
		public static Color HeaderLine { get; } = Color.FromArgb(61, 57, 58);
		public static Color BackColor { get; } = Color.FromArgb(47, 43, 44);
		public static Color MainColor { get; } = Color.FromArgb(249, 116, 95);
	}

	public static class AppColors
	{
		public static Color ProgramWindowBrush { get; } = Color.FromArgb(160, 160, 160);
		/// <summary>
		/// LightSidbarColor, like SkinColors.TitleText, is plain White.
		/// </summary>
		public static Color LightSidbarColor { get; } = Color.White;
	}

	public static class RecordBaseColors
	{
		public static Color ControlBorderMuted { get; } = Color.FromArgb(61, 57, 58);
		public static Color SidebarSeparatorColor { get; } = Color.FromArgb(249, 116, 95);
	}
}
