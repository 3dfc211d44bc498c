using AppCore;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
	[DesignerGenerated()]
	public partial class FormScheduleTaskCountDown : FormSkinFramePop
	{
		//Form overrides dispose to clean up the component list.
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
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
            this.components = new System.ComponentModel.Container();
            this.pnlBottom = new System.Windows.Forms.Panel();
            this.btnOK = new RoundButton();
            this.btnCancel = new RoundButton();
            this.Timer1 = new System.Windows.Forms.Timer(this.components);
            this.lbDesc = new LabelRtf();
            this.imgicon = new System.Windows.Forms.PictureBox();
            this.pnlBottom.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.imgicon)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlBottom
            // 
            this.pnlBottom.Location = new System.Drawing.Point(0, 156);
            this.pnlBottom.Name = "pnlBottom";
            this.pnlBottom.Size = new System.Drawing.Size(512, 56);
            this.pnlBottom.Controls.Add(this.btnOK);
            this.pnlBottom.Controls.Add(this.btnCancel);
            this.pnlBottom.BackColor = System.Drawing.Color.Transparent;
            this.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlBottom.TabIndex = 8;
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(290, 14);
            this.btnOK.MaximumSize = new System.Drawing.Size(95, 30);
            this.btnOK.MinimumSize = new System.Drawing.Size(95, 30);
            this.btnOK.BackColor = System.Drawing.Color.Transparent;
            this.btnOK.ColorStyle = RoundButton.ButtonColorStyle.SolidGreen;
            this.btnOK.ImageNormal = null;
            this.btnOK.ImageDown = null;
            this.btnOK.AutoWidth = false;
            this.btnOK.HPadding = 30;
            this.btnOK.TextStr = "确定";
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(95, 30);
            this.btnOK.TabIndex = 3;
            this.btnOK.ImageHover = null;
            this.btnOK.FontCustom = false;
            this.btnOK.ImageSize = new System.Drawing.Size(0, 0);
            this.btnOK.Cursor = Cursors.Hand;
            this.btnOK.Font = new System.Drawing.Font("微软雅黑", 9f);
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(391, 14);
            this.btnCancel.MaximumSize = new System.Drawing.Size(95, 30);
            this.btnCancel.MinimumSize = new System.Drawing.Size(95, 30);
            this.btnCancel.BackColor = System.Drawing.Color.Transparent;
            this.btnCancel.ColorStyle = RoundButton.ButtonColorStyle.HollowedBlue;
            this.btnCancel.ImageNormal = null;
            this.btnCancel.ImageDown = null;
            this.btnCancel.AutoWidth = false;
            this.btnCancel.HPadding = 30;
            this.btnCancel.TextStr = "取消";
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(95, 30);
            this.btnCancel.TabIndex = 2;
            this.btnCancel.ImageHover = null;
            this.btnCancel.FontCustom = false;
            this.btnCancel.ImageSize = new System.Drawing.Size(0, 0);
            this.btnCancel.Cursor = Cursors.Hand;
            this.btnCancel.Font = new System.Drawing.Font("微软雅黑", 9f);
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // Timer1
            // 
            this.Timer1.Interval = 1000;
            this.Timer1.Tick += new System.EventHandler(this.Timer1_Tick);
            // 
            // lbDesc
            // 
            this.lbDesc.Location = new System.Drawing.Point(104, 69);
            this.lbDesc.BackColor = System.Drawing.Color.White;
            this.lbDesc.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.lbDesc.Cursor = Cursors.Arrow;
            this.lbDesc.Enabled = false;
            this.lbDesc.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None;
            this.lbDesc.Text = "";
            this.lbDesc.Name = "lbDesc";
            this.lbDesc.Size = new System.Drawing.Size(382, 43);
            this.lbDesc.TabIndex = 10;
            // 
            // imgicon
            // 
            this.imgicon.Location = new System.Drawing.Point(39, 69);
            this.imgicon.Name = "imgicon";
            this.imgicon.Size = new System.Drawing.Size(40, 29);
            this.imgicon.TabIndex = 11;
            this.imgicon.TabStop = false;
            // 
            // FormScheduleTaskCountDown
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);             
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(512, 212);
            this.Controls.Add(this.imgicon);
            this.Controls.Add(this.lbDesc);
            this.Controls.Add(this.pnlBottom);
            this.HeaderHeight = 32;
            this.Name = "FormScheduleTaskCountDown";
            this.StartPosition = FormStartPosition.Manual;
            this.Text = "";
            this.pnlBottom.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.imgicon)).EndInit();
            this.ResumeLayout(false);

		}

		private System.Windows.Forms.Panel pnlBottom;
		internal RoundButton btnOK;
		internal RoundButton btnCancel;
		internal System.Windows.Forms.Timer Timer1;
		internal LabelRtf lbDesc;
		internal System.Windows.Forms.PictureBox imgicon;
	}
}
