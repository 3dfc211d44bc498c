using System.Windows.Forms;

namespace VideoConverter
{
    /// <summary>A read-only rich-text box that looks like a label.</summary>
    public class LabelRtf : RichTextBox
    {
        public LabelRtf()
        {
            ReadOnly = true;
            TabStop = false;
            BorderStyle = BorderStyle.None;
            Cursor = Cursors.Default;
        }
    }
}
