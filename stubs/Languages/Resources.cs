// Stand-in for the missing language-resource library "Languages" (its Resources and Properties.Resources),
// with the members ProfileBox uses. It sits in namespace LanguageResources, which ProfileBox imports under
// the alias Languages: a global namespace "Languages" would hide CommonUtility.LangUtils.Languages.
namespace LanguageResources
{
	public static class Resources
	{
		/// <summary>Lookup key of the profile tab titles.</summary>
		public const string Menu = "Menu";
		public const string Menu_223 = "Menu_223";
		public const string Menu_224 = "Menu_224";
		public const string Menu_225 = "Menu_225";
	}

	namespace Properties
	{
		public static class Resources
		{
			public static string Font8 => AppCore.PFonts.DefaultFontFamily.Name;
		}
	}
}
