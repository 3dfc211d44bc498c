// Stand-in for the missing UI helper library "Framework": the LoDWord extension (Framework.Extension).
namespace Framework.Extension
{
	public static class BitsExt
	{
		/// <summary>The low 32 bits of the value.</summary>
		public static int LoDWord(this long value) => unchecked((int)value);
	}
}
