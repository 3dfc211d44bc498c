/*
 * Declares a radio button that behaves exactly like the standard Windows Forms RadioButton.
 */
namespace VideoConverter
{
	using System.Windows.Forms;

	using Controls.Controls.Flat;

	public class GImageRadioButton
		: RadioButton
	{
	}
}
