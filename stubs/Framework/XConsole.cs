// Stand-in for the maker's UI library (Framework): XConsole.SuspendKeyEvent, which keeps an
// owner form's keyboard shortcuts quiet while a dialog of it is open.
using System.Windows.Forms;

namespace Framework
{
    public static class XConsole
    {
        /// <summary>With enabled false the form's key presses are swallowed; true lets them through again.</summary>
        public static void SuspendKeyEvent(Form form, bool enabled)
        {
            if (form == null)
                return;
            form.KeyDown -= Swallow;
            if (enabled)
                return;
            form.KeyPreview = true;
            form.KeyDown += Swallow;
        }

        private static void Swallow(object sender, KeyEventArgs e)
        {
            e.Handled = true;
            e.SuppressKeyPress = true;
        }
    }
}
