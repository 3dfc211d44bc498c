using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AppCore;

namespace VideoConverter;

/// <summary>
/// Base of the skinned forms (FormSkinFrame): a borderless form whose shape follows RoundStyle.
/// </summary>
public class FormSkinShadow : Form
{
	public const string FORM_NAME_MAIN = "FormMain";

	public const string LANGUAGE_SVENSKA = "Svenska";

	public const string LANGUAGE_ENGLISH = "English";

	public const string LANGUAGE_DESNA = "Desna";

	private const int GWL_EXSTYLE = -20;

	private const int WS_EX_COMPOSITED = 0x02000000;

	/// <summary>Whether UpdateRegion gives the window its shape.</summary>
	protected bool isRegion = true;

	public SkinBase.RoundStyle RoundStyle { get; set; }

	protected bool InDesigner => DesignMode || LicenseManager.UsageMode == LicenseUsageMode.Designtime;

	/// <summary>Sets the window shape; FormSkinFrame gives it rounded corners.</summary>
	protected virtual void UpdateRegion()
	{
	}

	protected void DoClose()
	{
		Close();
	}

	/// <summary>Turns double-buffered painting of the whole window (WS_EX_COMPOSITED) on or off.</summary>
	protected void SetComposited(bool value)
	{
		if (!IsHandleCreated || Environment.OSVersion.Platform != PlatformID.Win32NT)
		{
			return;
		}
		int style = GetWindowLong(Handle, GWL_EXSTYLE);
		SetWindowLong(Handle, GWL_EXSTYLE, value ? style | WS_EX_COMPOSITED : style & ~WS_EX_COMPOSITED);
	}

	[DllImport("user32.dll")]
	private static extern int GetWindowLong(IntPtr hWnd, int nIndex);

	[DllImport("user32.dll")]
	private static extern int SetWindowLong(IntPtr hWnd, int nIndex, int dwNewLong);
}
