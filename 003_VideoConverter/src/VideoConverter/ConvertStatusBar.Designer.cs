namespace VideoConverter
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
	public partial class ConvertStatusBar : global::System.Windows.Forms.UserControl
	{
		//UserControl 重写 Dispose，以清理组件列表。
		[System.Diagnostics.DebuggerNonUserCode]
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && this.@__components != null)
				{
					((global::System.IDisposable)this.@__components).Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::System.Diagnostics.DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.@btnAfter = new global::VideoConverter.DropDownButton();
			this.SuspendLayout();
			this.@btnAfter.DownImage = null;
			this.@btnAfter.DropDownCtrl = null;
			this.@btnAfter.DropDownMenu = null;
			this.@btnAfter.ForeColor = global::System.Drawing.Color.FromArgb(255, 128, 128);
			this.@btnAfter.HoverImage = null;
			this.@btnAfter.Location = new global::System.Drawing.Point(14, 6);
			this.@btnAfter.Name = "btnAfter";
			this.@btnAfter.NormalImage = null;
			this.@btnAfter.Size = new global::System.Drawing.Size(200, 24);
			this.@btnAfter.TabIndex = 1;
			this.@btnAfter.TextStr = "";
			this.AutoScaleDimensions = new global::System.Drawing.SizeF(96f, 96f);
			this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Dpi;
			this.Controls.Add(this.@btnAfter);
			this.Name = "ConvertStatusBar";
			this.Size = new global::System.Drawing.Size(227, 36);
			this.ResumeLayout(false);
		}

		internal virtual global::VideoConverter.DropDownButton btnAfter
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this.@_btnAfter;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized | global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set
			{
				this.@_btnAfter = value;
			}
		}

		//注意: 以下过程是 Windows 窗体设计器所必需的
		//可以使用 Windows 窗体设计器修改它。
		//不要使用代码编辑器修改它。
		private global::System.ComponentModel.IContainer @__components;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("btnAfter")]
		private global::VideoConverter.DropDownButton @_btnAfter;

		private global::System.Windows.Forms.ToolStripControlHost dropDownHost;

		private global::System.Windows.Forms.ToolStripDropDown dropDown;

		private global::VideoConverter.TaskControl taskControl;
	}
}
