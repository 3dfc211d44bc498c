/*
 * Paints the background by asking the skin manager to draw drawer icons for the parent form, the
 * parent control and this form, given this form's window handle.
 */
using System.ComponentModel;
using System.Windows.Forms;
using MaterialSkin.Controls;

namespace MaterialSkin.BaseForms
{
    public partial class MaterialForm : Form
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        protected virtual void OnPaintBackground(PaintEventArgs e)
        {
            this.MaterialSkinManager.DrawerShowIconsWhenHidden(new[]
            {
                this.ParentForm,
                this.Parent,
                this,
            }, base.Handle);
        }
    }
}
