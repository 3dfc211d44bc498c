// Stand-in for the missing skin library "AppCore": the layered (see-through) pop-up window.
// Written from its callers (FormDisableMask, VolumeVerticalBkg); only the members they use.
using System.Drawing;
using System.Windows.Forms;

namespace AppCore
{
	public class FormSkinLayered : Form
	{
		public FormSkinLayered()
		{
			FormBorderStyle = FormBorderStyle.None;
			ShowInTaskbar = false;
		}

		/// <summary>When set, the user cannot close the window (Alt+F4); the program still can.</summary>
		public bool DisableUserClose { get; set; }

		/// <summary>
		/// Shows the bitmap as the window's face. Per-pixel alpha is approximated by one opacity for
		/// the whole window, taken from the bitmap's centre pixel.
		/// </summary>
		public void UpdateLayeredWindow(Bitmap bitmap)
		{
			Color centre = bitmap.GetPixel(bitmap.Width / 2, bitmap.Height / 2);
			BackColor = Color.FromArgb(centre.R, centre.G, centre.B);
			Opacity = centre.A / 255d;
			BackgroundImage?.Dispose();
			BackgroundImage = new Bitmap(bitmap);
		}

		protected override void WndProc(ref Message m)
		{
			// WM_SYSCOMMAND with SC_CLOSE is the user's close (Alt+F4, system menu).
			if (DisableUserClose && m.Msg == 0x0112 && ((int)m.WParam & 0xFFF0) == 0xF060)
			{
				return;
			}
			base.WndProc(ref m);
		}
	}
}
