/*
 * Declares a combo box that uses GComboBox with object as its type argument and adds no behavior.
 */
namespace VideoConverter
{
	using System.Windows.Forms;

	using global::Controls.GControl;

	public class ImageComboBox
		: GComboBox<object>
	{
		public ImageComboBox()
			: base()
		{
		}
	}
}
