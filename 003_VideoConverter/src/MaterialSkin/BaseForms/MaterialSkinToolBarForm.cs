/*
 * A MaterialForm that paints its background the same way as its base and sends its own window a
 * custom message once the control has been created.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using MaterialSkin.Controls;

namespace MaterialSkin.BaseForms
{
    public class MaterialSkinToolBarForm : MaterialForm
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
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            // 1024 is WM_USER, the first application-defined message, sent with zero parameters
            // after base creation so that the handle exists.
            SendMessage(this.Handle, 1024, 0, 0);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        [DllImport("user32")]
        public static extern long SendMessage(IntPtr hWnd, int wMsg, int wParam, int lParam);
    }
}
