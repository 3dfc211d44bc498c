using System.Windows.Forms;

namespace VideoConverter
{
    public partial class ImageListBox
    {
        /// <summary>The list draws its own rows (see the derived preset and profile lists).</summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.DrawMode = DrawMode.OwnerDrawFixed;
            this.IntegralHeight = false;
            this.ResumeLayout(false);
        }
    }
}
