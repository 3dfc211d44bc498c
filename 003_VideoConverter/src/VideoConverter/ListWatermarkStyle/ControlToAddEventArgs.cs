/*
 * Control event data with a settable Canceled flag that handlers can use to signal cancellation.
 */
using System.Runtime.ConstrainedExecution;
using System.Windows.Forms;

namespace VideoConverter.ListWatermarkStyle;

public class ControlToAddEventArgs : ControlEventArgs
{
    public ControlToAddEventArgs(Control control) : base(control)
    {
    }

    public bool Canceled { get; set; }
}
