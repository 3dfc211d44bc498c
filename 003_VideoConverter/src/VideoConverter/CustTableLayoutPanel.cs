using System.Windows.Forms;
using System.Drawing;

namespace VideoConverter
{
    public class CustTableLayoutPanel : TableLayoutPanel
    {
        public CustTableLayoutPanel()
        {
            // Transparent background lets the skinned parent show through between cells.
            this.BackColor = Color.Transparent;
            this.ResizeRedraw = true;
            this.DoubleBuffered = true;
            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            this.SetStyle(ControlStyles.Opaque, false);
        }
    }
}
