using System.Windows.Forms;

namespace VideoConverter.Controls
{
	/// <summary>A caption label whose text the dialogs set through TextStr.</summary>
	public class CustLabel : Label
	{
		public string TextStr
		{
			get { return Text; }
			set { Text = value; }
		}
	}
}
