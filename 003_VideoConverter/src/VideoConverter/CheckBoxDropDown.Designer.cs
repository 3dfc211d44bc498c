using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
	[DesignerGenerated()]
	public partial class CheckBoxDropDown : System.Windows.Forms.UserControl
	{

		//UserControl overrides dispose to clean up the component list.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components is object)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			SuspendLayout();
			AutoScaleDimensions = new SizeF(96.0f, 96.0f);
			AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			Name = "CheckBoxDropDown";
			Size = new Size(28, 16);
			ResumeLayout(false);
		}
	}
}
