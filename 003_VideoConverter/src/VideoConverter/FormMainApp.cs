/*
 * Designer half of FormMainApp. InitializeComponent sets DPI auto-scaling, a 643x375 client area,
 * the origin location and the form name inside a suspended layout. Dispose releases the components
 * container before the base form disposes.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using AppCore;

namespace VideoConverter
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class FormMainApp : FormSkinFrameMain
    {
        IContainer components;

        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // components may be null, so it is disposed only when disposing is true and it exists.
            if (disposing && components != null)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new SizeF(96, 96);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.ClientSize = new Size(643, 375);
            this.Location = new Point(0, 0);
            this.Name = Conversions.ToString(18244);
            this.ResumeLayout(false);
        }
    }
}
