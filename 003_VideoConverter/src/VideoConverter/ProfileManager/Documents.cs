using System.IO;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter.ProfileManager
{
	[StandardModule]
	public sealed class Documents
	{
		static Documents()
		{
			// The static constructor fills both paths before first use, so they are never read
			// uninitialized.
			Refresh();
		}

		private static string _charset;

		public static string charset
		{
			get
			{
				return _charset;
			}
			set
			{
				_charset = value;
			}
		}

		private static string _profile;

		public static string profile
		{
			get
			{
				return _profile;
			}
			set
			{
				_profile = value;
			}
		}

		/// <summary>
		/// Resets both profile and charset to the profile data document built into the program
		/// (Resources/Profiles.xml), discarding any values assigned since.
		/// </summary>
		public static void Refresh()
		{
			using (var reader = new StreamReader(typeof(Documents).Assembly.GetManifestResourceStream("VideoConverter.Resources.Profiles.xml")))
				profile = reader.ReadToEnd();
			charset = profile;
		}
	}
}
