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
		/// Resets both profile and charset to the user's documents folder, discarding any values
		/// assigned since.
		/// </summary>
		public static void Refresh()
		{
			profile = (string) Applicationx.MyDocuments;
			charset = (string) Applicationx.MyDocuments;
		}
	}
}
