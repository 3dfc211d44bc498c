// Title-bar and logo images (VideoConverter.My.Resources). The art is missing: blank placeholders, made once.
using System.Drawing;
using ResourceStandIns;

namespace VideoConverter.My.Resources
{
	/// <summary>
	/// Each property is expression-bodied, so every read calls Placeholder.Image with "My." plus
	/// its own name, e.g. "My.Logo". That prefix sets these keys apart from the "Skin." keys of
	/// SkinImages and the bare names of Properties.Resources.
	/// </summary>
	public static class Resources
	{
		/// <summary>
		/// Logo alone is not square, at 120 by 32 against 30 by 30 for everything else here.
		/// </summary>
		public static Bitmap Logo => Placeholder.Image("My." + nameof(Logo), 120, 32);
		public static Bitmap CloseButtonPressed => Placeholder.Image("My." + nameof(CloseButtonPressed), 30, 30);
		public static Bitmap CloseButtonHover => Placeholder.Image("My." + nameof(CloseButtonHover), 30, 30);
		public static Bitmap CloseButton => Placeholder.Image("My." + nameof(CloseButton), 30, 30);
		public static Bitmap RestoreButton => Placeholder.Image("My." + nameof(RestoreButton), 30, 30);
		public static Bitmap MaxButton => Placeholder.Image("My." + nameof(MaxButton), 30, 30);
		public static Bitmap RestoreButtonPressed => Placeholder.Image("My." + nameof(RestoreButtonPressed), 30, 30);
		public static Bitmap MaxButtonPressed => Placeholder.Image("My." + nameof(MaxButtonPressed), 30, 30);
		public static Bitmap RestoreButtonHover => Placeholder.Image("My." + nameof(RestoreButtonHover), 30, 30);
		public static Bitmap MaxButtonHover => Placeholder.Image("My." + nameof(MaxButtonHover), 30, 30);
		/// <summary>
		/// The Min, Max, Restore and Close images each come as plain, Hover and Pressed, the three
		/// kinds ImageButtonEx.SetImages takes as normal, hover and down.
		/// </summary>
		public static Bitmap MinButtonPressed => Placeholder.Image("My." + nameof(MinButtonPressed), 30, 30);
		public static Bitmap MinButtonHover => Placeholder.Image("My." + nameof(MinButtonHover), 30, 30);
		public static Bitmap MinButton => Placeholder.Image("My." + nameof(MinButton), 30, 30);
		/// <summary>
		/// no2, ok2, backdown2 and back2 take the same prefix and 30 by 30 size as the title-bar
		/// images.
		/// </summary>
		public static Bitmap no2 => Placeholder.Image("My." + nameof(no2), 30, 30);
		public static Bitmap ok2 => Placeholder.Image("My." + nameof(ok2), 30, 30);
		public static Bitmap backdown2 => Placeholder.Image("My." + nameof(backdown2), 30, 30);
		public static Bitmap back2 => Placeholder.Image("My." + nameof(back2), 30, 30);
	}
}
