namespace VideoConverter
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class FormProgress : FormSkinFramePop
    {
        private global::System.ComponentModel.IContainer components;

        [global::System.Runtime.CompilerServices.AccessedThroughProperty("progressBar")]
        private global::System.Windows.Forms.ProgressBar _progressBar;

        [global::System.Runtime.CompilerServices.AccessedThroughProperty("lblInfo")]
        private global::System.Windows.Forms.Label _lblInfo;

        [global::System.Runtime.CompilerServices.AccessedThroughProperty("btnCancel")]
        private global::VideoConverter.Controls.ImageButton _btnCancel;

        // Methods
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && (this.components != null))
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.progressBar = new global::System.Windows.Forms.ProgressBar();
            this.lblInfo = new global::System.Windows.Forms.Label();
            this.btnCancel = new global::VideoConverter.Controls.ImageButton();
            this.SuspendLayout();
            //
            // progressBar
            //
            this.progressBar.Location = new global::System.Drawing.Point(24, 80);
            this.progressBar.Margin = new global::System.Windows.Forms.Padding(2, 8, 2, 8);
            this.progressBar.Name = "progressBar";
            this.progressBar.Size = new global::System.Drawing.Size(440, 14);
            this.progressBar.Style = global::System.Windows.Forms.ProgressBarStyle.Marquee;
            this.progressBar.TabIndex = 2;
            //
            // lblInfo
            //
            this.lblInfo.AutoEllipsis = true;
            this.lblInfo.BackgroundImageLayout = global::System.Windows.Forms.ImageLayout.Center;
            this.lblInfo.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
            this.lblInfo.Font = new global::System.Drawing.Font("Microsoft YaHei", 9f);
            this.lblInfo.ForeColor = global::System.Drawing.Color.FromArgb(51, 51, 51);
            this.lblInfo.Location = new global::System.Drawing.Point(21, 57);
            this.lblInfo.Margin = new global::System.Windows.Forms.Padding(0);
            this.lblInfo.Name = "lblInfo";
            this.lblInfo.Size = new global::System.Drawing.Size(443, 18);
            this.lblInfo.TabIndex = 3;
            this.lblInfo.Text = "Converting...";
            this.lblInfo.TextAlign = global::System.Drawing.ContentAlignment.MiddleLeft;
            //
            // btnCancel
            //
            this.btnCancel.AutoEllipsis = false;
            this.btnCancel.AutoSize = true;
            this.btnCancel.BackColor = global::System.Drawing.Color.White;
            this.btnCancel.BorderColor = global::System.Drawing.Color.FromArgb(214, 221, 229);
            this.btnCancel.DisableBackColor = global::System.Drawing.Color.FromArgb(128, 243, 247, 250);
            this.btnCancel.DisableBackgroundImage = null;
            this.btnCancel.DisableBorderColor = global::System.Drawing.Color.FromArgb(128, 214, 221, 229);
            this.btnCancel.DisableForeColor = global::System.Drawing.Color.FromArgb(128, 85, 102, 118);
            this.btnCancel.DisableImage = null;
            this.btnCancel.DownBackColor = global::System.Drawing.Color.FromArgb(85, 102, 118);
            this.btnCancel.DownBackgroundImage = null;
            this.btnCancel.DownBorderColor = global::System.Drawing.Color.FromArgb(85, 102, 118);
            this.btnCancel.DownForeColor = global::System.Drawing.Color.White;
            this.btnCancel.DownImage = null;
            this.btnCancel.FlatAppearance.BorderColor = global::System.Drawing.Color.FromArgb(0, 0, 0, 0);
            this.btnCancel.FlatAppearance.BorderSize = 0;
            this.btnCancel.FlatAppearance.CheckedBackColor = global::System.Drawing.Color.Transparent;
            this.btnCancel.FlatAppearance.MouseDownBackColor = global::System.Drawing.Color.Transparent;
            this.btnCancel.FlatAppearance.MouseOverBackColor = global::System.Drawing.Color.Transparent;
            this.btnCancel.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
            this.btnCancel.Font = new global::System.Drawing.Font("Microsoft YaHei", 9f);
            this.btnCancel.ForeColor = global::System.Drawing.Color.FromArgb(85, 102, 118);
            this.btnCancel.HoverBackColor = global::System.Drawing.Color.FromArgb(214, 221, 229);
            this.btnCancel.HoverBackgroundImage = null;
            this.btnCancel.HoverImage = null;
            this.btnCancel.Location = new global::System.Drawing.Point(347, 107);
            this.btnCancel.Margin = new global::System.Windows.Forms.Padding(8, 14, 20, 0);
            this.btnCancel.MinimumSize = new global::System.Drawing.Size(104, 28);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.NormalBackColor = global::System.Drawing.Color.White;
            this.btnCancel.NormalBackgroundImage = null;
            this.btnCancel.NormalBorderColor = global::System.Drawing.Color.FromArgb(214, 221, 229);
            this.btnCancel.NormalForeColor = global::System.Drawing.Color.FromArgb(85, 102, 118);
            this.btnCancel.NormalImage = null;
            this.btnCancel.Padding = new global::System.Windows.Forms.Padding(8, 4, 8, 4);
            this.btnCancel.Size = new global::System.Drawing.Size(106, 36);
            this.btnCancel.TabIndex = 6;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.TooltipText = null;
            this.btnCancel.UseMnemonic = false;
            this.btnCancel.UseVisualStyleBackColor = false;
            this.btnCancel.Visible = false;
            //
            // FormProgress
            //
            this.AutoScaleDimensions = new global::System.Drawing.SizeF(96f, 96f);
            this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new global::System.Drawing.Size(500, 164);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.lblInfo);
            this.Controls.Add(this.progressBar);
            this.Name = "FormProgress";
            this.StartPosition = global::System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "FormProgress";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        // Properties
        private global::System.Windows.Forms.ProgressBar progressBar
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return this._progressBar;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                this._progressBar = value;
            }
        }

        internal virtual global::System.Windows.Forms.Label lblInfo
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return this._lblInfo;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                this._lblInfo = value;
            }
        }

        private global::VideoConverter.Controls.ImageButton btnCancel
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return this._btnCancel;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                global::System.EventHandler handler = null;
                global::VideoConverter.Controls.ImageButton button = this._btnCancel;
                if ((button != null))
                {
                    handler = new global::System.EventHandler(this.btnCancel_Click);
                    button.Click -= handler;
                }

                this._btnCancel = value;
                button = this._btnCancel;
                if ((button != null))
                {
                    if (handler == null)
                    {
                        handler = new global::System.EventHandler(this.btnCancel_Click);
                    }

                    button.Click += handler;
                }

            }
        }
    }
}
