using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
namespace VideoConverter
{
	[DesignerGenerated()]
	public class FileNameEditControl : UserControl
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public FileNameEditControl()
		{
			
			//This call is required by the Windows Form Designer.
			this.InitializeComponent();
			
			//Add any initialization after the InitializeComponent() call
		}
		
		// UserControl overrides dispose to clean up the component list.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
					components.Dispose();
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		// Required by the Windows Form Designer
		private IContainer components;

		// NOTE: The following procedure is required by the Windows Form Designer
		// It can be modified using the Windows Form Designer.  
		// Do not modify it using the code editor.
		[DebuggerStepThrough()]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeComponent()
		{
			lbTitile = new Label();
			btnRename = new ImageButtonEx();
			txtEdit = new TextBoxEx();
			SuspendLayout();
			
			//lbTitile
			lbTitile.AutoEllipsis = true;
			lbTitile.AutoSize = true;
			lbTitile.ForeColor = Color.White;
			lbTitile.Location = new Point(3, 9);
			lbTitile.MaximumSize = new Size(330, 0);
			lbTitile.Name = "lbTitile";
			lbTitile.Size = new Size(53, 13);
			lbTitile.TabIndex = 18;
			lbTitile.Text = "视频名称";
			lbTitile.TextAlign = ContentAlignment.MiddleCenter;
			lbTitile.Visible = false;
			
			//btnRename
			btnRename.BackColor = Color.Transparent;
			btnRename.ImageDown = null;
			btnRename.ImageHover = null;
			btnRename.ImageNormal = null;
			btnRename.ImageSize = new Size(20, 20);
			btnRename.Location = new Point(339, 5);
			btnRename.Name = "btnRename";
			btnRename.Size = new Size(20, 20);
			btnRename.TabIndex = 19;
			
			//txtEdit
			txtEdit.Location = new Point(203, 3);
			txtEdit.MaximumSize = new Size(492, 4);
			txtEdit.Name = "txtEdit";
			txtEdit.Size = new Size(104, 20);
			txtEdit.TabIndex = 20;
			AutoScaleDimensions = new SizeF(96f, 96f);
			AutoScaleMode = AutoScaleMode.Dpi;
			Controls.Add(txtEdit);
			Controls.Add(btnRename);
			Controls.Add(lbTitile);
			Name = "FileNameEditControl";
			Size = new Size(365, 31);
			ResumeLayout(false);
			PerformLayout();
		}

		internal virtual Label lbTitile { get; set; }

		internal virtual ImageButtonEx btnRename { get; set; }

		internal virtual TextBoxEx txtEdit { get; set; }
	}
}
