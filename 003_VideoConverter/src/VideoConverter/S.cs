namespace VideoConverter
{
	/// <summary>
	/// The aspect ratio choices of the edit dialog (FormEdit.InitFrame); cmbAspectRatio_SelectedIndexChanged
	/// matches on these texts.
	/// </summary>
	internal static class S
	{
		public const string cmb_aspectratio_4_3 = "4:3";
		public const string cmb_aspectratio_16_9 = "16:9";
		public const string Custom = "Custom";
		public const string Crop_Original = "Crop";
		public const string Source = "Keep";
	}
}
