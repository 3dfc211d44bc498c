using System.Drawing;

namespace VideoConverter
{
	/// <summary>Defaults of the burned-in subtitle style.</summary>
	internal static class SubtitleStyleParams
	{
		/// <summary>The text colour when none was chosen (the same yellow as FormEdit.GetSubtitleInfo).</summary>
		public static readonly Color DefaultSubtitleFontColor = Color.Yellow;
	}
}
