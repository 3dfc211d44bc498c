/*
 * A Windows Forms panel that turns on double-buffered painting when constructed, so redraws are
 * composed off-screen before showing.
 */
using System.Windows.Forms;
using System.Diagnostics.CodeAnalysis;

namespace VideoConverter
{
    public class PanelEx : Panel
    {
        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")]
        public PanelEx()
        {
            this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer | ControlStyles.OptimizedDoubleBuffer, true);
            // Reapplies the changed styles so they take effect on the control.
            this.UpdateStyles();
        }
    }
}
