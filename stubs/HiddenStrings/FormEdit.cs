// Stand-in for the edit dialog's hidden-string decoders (DecodeString, aksnoU29cxKuygDFt7Aq: the
// obfuscator's string table of VideoConverter.FormEdit). The texts stay hidden: every lookup answers
// with the number it was given, never real text.
namespace VideoConverter
{
	public partial class FormEdit
	{
		private static string DecodeString(int id)
		{
			return id.ToString();
		}

		private static string aksnoU29cxKuygDFt7Aq(int id)
		{
			return id.ToString();
		}
	}
}
