namespace VideoConverter
{
    public partial class RoundDropDownList {
        private System.ComponentModel.IContainer components;
        internal virtual ComboBoxEx ComboBoxEx1 { get; set; }
        public System.Windows.Forms.ComboBox ComboBox { get { return ComboBoxEx1; } }
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RoundDropDownList));
            this.ComboBoxEx1 = new VideoConverter.ComboBoxEx();
            this.SuspendLayout();
            // 
            // ComboBoxEx1
            // 
            this.ComboBoxEx1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(63)))), ((int)(((byte)(58)))), ((int)(((byte)(59)))));
            this.ComboBoxEx1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable;
            this.ComboBoxEx1.DropDownHeight = 240;
            this.ComboBoxEx1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBoxEx1.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.ComboBoxEx1.ForeColor = System.Drawing.Color.White;
            this.ComboBoxEx1.Font = new System.Drawing.Font("Open Sans", 9F);
            this.ComboBoxEx1.FormattingEnabled = true;
            this.ComboBoxEx1.ImageDropdownArrowDown = ((System.Drawing.Image)(resources.GetObject("ComboBoxEx1.ImageDropdownArrowDown")));
            this.ComboBoxEx1.ImageDropdownArrowHover = ((System.Drawing.Image)(resources.GetObject("ComboBoxEx1.ImageDropdownArrowHover")));
            this.ComboBoxEx1.ImageDropdownArrowNormal = ((System.Drawing.Image)(resources.GetObject("ComboBoxEx1.ImageDropdownArrowNormal")));
            this.ComboBoxEx1.IntegralHeight = false;
            this.ComboBoxEx1.Location = new System.Drawing.Point(0, 0);
            this.ComboBoxEx1.MaxDropDownItems = 10;
            this.ComboBoxEx1.Name = "ComboBoxEx1";
            this.ComboBoxEx1.Size = new System.Drawing.Size(121, 22);
            this.ComboBoxEx1.TabIndex = 0;
            // 
            // RoundDropDownList
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.Controls.Add(this.ComboBoxEx1);
            this.BackColor = System.Drawing.Color.FromArgb(63, 58, 59);
            this.ForeColor = System.Drawing.Color.White;
            this.Name = "RoundDropDownList";
            this.Size = new System.Drawing.Size(200, 28);
            this.ResumeLayout(false);
        }
    }
}
