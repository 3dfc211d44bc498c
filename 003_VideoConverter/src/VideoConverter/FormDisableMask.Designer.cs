using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;
using System.Drawing.Drawing2D;
using System.Diagnostics;
using System.Windows.Forms;
using System.Drawing;
using System;
namespace VideoConverter
{	
	[DesignerGenerated()]
	public class FormDisableMask : AppCore.FormSkinLayered
	{

		//Form overrides dispose to clean up the component list.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing) {
				if (components != null) {
					((IDisposable)components).Dispose();
				}
			}
			base.Dispose(disposing);
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.SuspendLayout();
			this.AutoScaleDimensions = new System.Drawing.SizeF(96.0f, 96.0f);
			this.ClientSize = new System.Drawing.Size(284, 262);
			this.MaximizeBox = false;
			this.Name = "FormDisableMask";
			this.MinimizeBox = false;
			this.StartPosition = FormStartPosition.Manual;
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.ResumeLayout(false);

		}

		private static readonly System.Drawing.Brush SkinBrush = new System.Drawing.SolidBrush(Color.FromArgb(100, 0, 0, 0));
		private static readonly System.Drawing.Pen SkinPen = new System.Drawing.Pen(Color.FromArgb(100, 0, 0, 0));

		[MethodImpl(MethodImplOptions.NoInlining)]
		public FormDisableMask() : base()
		{
			this.InitializeComponent();
			this.DisableUserClose = true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void DrawSkinRegion(Graphics g)
		{
			checked
			{
				int radius = 4;
				GraphicsPath path = AppCore.SkinBase.GraphicsPathHelper.CreatePath(this.ClientRectangle, 2 * radius, AppCore.SkinBase.RoundStyle.All, true);
				try
				{
					Region region = new Region(path);
					path.Widen(SkinPen);
					region.Union(path);
					g.FillRegion(SkinBrush, region);
				}
				finally
				{
					if (path != null)
					{
						((IDisposable)path).Dispose();
					}
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnVisibleChanged(EventArgs e)
		{
			base.OnVisibleChanged(e);
			if (this.Visible)
			{
				Rectangle rectangle = this.ClientRectangle;
				if (rectangle.Width <= 0 || rectangle.Height <= 0)
				{
					return;
				}
				Bitmap bitmap = new Bitmap(rectangle.Width, rectangle.Height);
				try
				{
					Graphics graphics = Graphics.FromImage(bitmap);
					try
					{
						this.DrawSkinRegion(graphics);
					}
					finally
					{
						if (graphics != null)
						{
							((IDisposable)graphics).Dispose();
						}
					}
					this.UpdateLayeredWindow(bitmap);
				}
				finally
				{
					if (bitmap != null)
					{
						((IDisposable)bitmap).Dispose();
					}
				}
			}
		}
	}
	
}
