using System.Windows.Forms;

namespace VideoConverter;

/// <summary>
/// A page of the main window (ConverterPage). FormMain tells each page about the form's life.
/// </summary>
public class MainPage : UserControl
{
	public virtual void OnFormLoad()
	{
	}

	public virtual void OnFormShown()
	{
	}

	public virtual void OnFormClosing()
	{
	}

	public virtual void OnFormClosed()
	{
	}
}
