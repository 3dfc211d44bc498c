using System.Drawing;
using System.Runtime.ConstrainedExecution;
using System.Windows.Forms;
using CommonUtility;

namespace VideoConverter;

public class PopupEx : ToolStripDropDown
{
    /// <summary>
    /// Hosts an arbitrary control as a popup item, sized from the control with a 10-pixel margin
    /// around it.
    /// </summary>
    public class ToolStripControlHost_ : ToolStripControlHost
    {
        public ToolStripControlHost_(Control control) : base(control)
        {
            AutoSize = true;
            Font = Fonts.Font12;
            // Takes the hosted control's current size, so the control should be sized before it is
            // wrapped.
            Size = Control.Size;
            Padding = new Padding(0);
            Margin = new Padding(10);
        }
    }
}
