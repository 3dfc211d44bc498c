using System.Drawing;
using System.Runtime.ConstrainedExecution;
using System.Windows.Forms;
using CommonUtility;

namespace VideoConverter;

public class PopupEx : ToolStripDropDown
{
    /// <summary>Show/hide animation directions and kinds (the AnimateWindow flags).</summary>
    [System.Flags]
    public enum PopupAnimations
    {
        None = 0,
        LeftToRight = 0x1,
        RightToLeft = 0x2,
        TopToBottom = 0x4,
        BottomToTop = 0x8,
        Center = 0x10,
        Slide = 0x40000,
        Blend = 0x80000,
        SystemDefault = 0x100000
    }

    /// <summary>A drop-down that shows one control (the content) inside a host item.</summary>
    public PopupEx(Control content)
    {
        Content = content;
        Host = new ToolStripControlHost_(content);
        Padding = Padding.Empty;
        Items.Add(Host);
    }

    public Control Content { get; }

    public ToolStripControlHost_ Host { get; }

    public bool SeamlessGlassRendering { get; set; }

    public PopupAnimations ShowingAnimation { get; set; }

    public PopupAnimations HidingAnimation { get; set; }

    /// <summary>The screen location the popup was opened at.</summary>
    public Point DefaultLocation { get; private set; }

    /// <summary>The screen location the popup is shown at.</summary>
    public Point DisplayLocation { get; set; }

    /// <summary>Raised when the popup is about to close; cancelling keeps it open.</summary>
    public event System.ComponentModel.CancelEventHandler Hiding;

    protected override void OnOpened(System.EventArgs e)
    {
        DefaultLocation = Location;
        DisplayLocation = Location;
        base.OnOpened(e);
    }

    protected override void OnClosing(ToolStripDropDownClosingEventArgs e)
    {
        base.OnClosing(e);
        if (!e.Cancel)
            Hiding?.Invoke(this, e);
    }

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

        /// <summary>The hosted control's own size, as WinForms gives it (Mono would measure its children).</summary>
        public override Size GetPreferredSize(Size constrainingSize) => Control.Size + Padding.Size;
    }
}
