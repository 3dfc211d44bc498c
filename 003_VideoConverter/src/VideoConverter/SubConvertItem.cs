/*
 * A WinForms user control that shows one side of a conversion task, input or output, as a row of
 * icon-and-label pairs for format, resolution, duration and size. The constructor sets the frame
 * color, builds the child controls in InitializeComponent, and then calls init to assign icons and
 * styles. Callers fill the labels through TaskItemInInfo or TaskItemOutInfo, and can refresh only
 * the size with TaskItemOutFilesize. The read-only string properties return whatever those labels
 * currently show, and OnPaintBackground draws a one-pixel frame in BorderColor.
 */
#pragma warning disable 1591
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using CommonUtility;
using Framework.Extension;

using VideoConverter.Controls;


namespace VideoConverter
{
    [DesignerGenerated()]
    [ToolboxItem(true)]
    public class SubConvertItem : UserControl
    {
        private System.ComponentModel.IContainer components;

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // Only the container's components are released on explicit disposal; base.Dispose
                // sits in finally so the base control is still disposed if this throws.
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

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.imgDuration = new PictureBox();
            this.lbDuration = new Label();
            this.lbSize = new Label();
            this.imgFileSize = new PictureBox();
            this.lbResolution = new Label();
            this.imgResolution = new PictureBox();
            this.lbFormat = new Label();
            this.imgFormat = new PictureBox();
            this.lbTitile = new Label();
            this.btnConvertType = new ImageButton();
            ((System.ComponentModel.ISupportInitialize)(this.imgDuration)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.imgFileSize)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.imgResolution)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.imgFormat)).BeginInit();

            this.SuspendLayout();

            //
            //imgDuration
            //

            this.imgDuration.Location = new System.Drawing.Point(167, 31);
            this.imgDuration.Name = "imgDuration";
            this.imgDuration.Size = new Size(16, 16);
            this.imgDuration.TabIndex = 16;
            this.imgDuration.TabStop = false;
            this.imgDuration.SizeMode = PictureBoxSizeMode.AutoSize;
            this.imgDuration.BackColor = Color.Transparent;

            //
            //lbDuration
            //

            this.lbDuration.AutoSize = true;
            this.lbDuration.Location = new System.Drawing.Point(184, 32);
            this.lbDuration.Name = "lbDuration";
            this.lbDuration.Size = new Size(35, 13);
            this.lbDuration.TabIndex = 15;
            this.lbDuration.Text = "05:00";
            this.lbDuration.TextAlign = ContentAlignment.MiddleLeft;
            this.lbDuration.ForeColor = Color.White;

            //
            //lbSize
            //
            this.lbSize.AutoSize = true;
            this.lbSize.Location = new System.Drawing.Point(264, 32);
            this.lbSize.Name = "lbSize";
            this.lbSize.Size = new Size(45, 13);
            this.lbSize.TabIndex = 14;
            this.lbSize.Text = "700MB";
            this.lbSize.TextAlign = ContentAlignment.MiddleLeft;
            this.lbSize.ForeColor = Color.White;

            //
            //imgFileSize
            //

            this.imgFileSize.Location = new System.Drawing.Point(245, 31);
            this.imgFileSize.Name = "imgFileSize";
            this.imgFileSize.Size = new Size(16, 16);
            this.imgFileSize.TabIndex = 13;
            this.imgFileSize.TabStop = false;
            this.imgFileSize.SizeMode = PictureBoxSizeMode.AutoSize;
            this.imgFileSize.BackColor = Color.Transparent;

            //
            //lbResolution
            //
            this.lbResolution.AutoSize = true;
            this.lbResolution.Location = new System.Drawing.Point(103, 32);
            this.lbResolution.Name = "lbResolution";
            this.lbResolution.Size = new Size(55, 13);
            this.lbResolution.TabIndex = 12;
            this.lbResolution.Text = "1920X1080";
            this.lbResolution.TextAlign = ContentAlignment.MiddleLeft;
            this.lbResolution.ForeColor = Color.White;


            //
            //imgResolution
            //
            
            this.imgResolution.Location = new System.Drawing.Point(84, 31);
            this.imgResolution.Name = "imgResolution";
            this.imgResolution.Size = new Size(16, 16);
            this.imgResolution.TabIndex = 11;
            this.imgResolution.TabStop = false;
            this.imgResolution.SizeMode = PictureBoxSizeMode.AutoSize;
            this.imgResolution.BackColor = Color.Transparent;

            //
            //lbFormat
            //
            this.lbFormat.AutoSize = true;
            this.lbFormat.Location = new System.Drawing.Point(29, 32);
            this.lbFormat.Name = "lbFormat";
            this.lbFormat.Size = new Size(31, 13);
            this.lbFormat.TabIndex = 10;
            this.lbFormat.Text = "AVI";
            this.lbFormat.TextAlign = ContentAlignment.MiddleLeft;
            this.lbFormat.ForeColor = Color.White;

            //
            //imgFormat
            //

            this.imgFormat.Location = new System.Drawing.Point(11, 31);
            this.imgFormat.Name = "imgFormat";
            this.imgFormat.Size = new Size(16, 16);
            this.imgFormat.TabIndex = 9;
            this.imgFormat.TabStop = false;
            this.imgFormat.SizeMode = PictureBoxSizeMode.AutoSize;
            this.imgFormat.BackColor = Color.Transparent;


            //
            //lbTitile
            //
            this.lbTitile.AutoSize = true;
            this.lbTitile.Location = new System.Drawing.Point(11, 8);
            this.lbTitile.Name = "lbTitile";
            this.lbTitile.Size = new Size(40, 13);
            this.lbTitile.TabIndex = 17;
            this.lbTitile.Text = "Label1";
            this.lbTitile.TextAlign = ContentAlignment.MiddleCenter;
            this.lbTitile.ForeColor = Color.White;
            this.lbTitile.Visible = false;
            
            //
            //btnConvertType
            //

            this.btnConvertType.BackColor = Color.FromArgb(69, 78, 97);
            this.btnConvertType.BorderColor = Color.FromArgb(68, 187, 130);
            this.btnConvertType.Font = new Font("微软雅黑", 9.0F);
            this.btnConvertType.ForeColor = Color.White;
            this.btnConvertType.HoverBackColor = Color.FromArgb(20, 18, 19);
            this.btnConvertType.HoverForeColor = Color.White;
            this.btnConvertType.Location = new System.Drawing.Point(323, 4);
            this.btnConvertType.Margin = new Padding(0);
            this.btnConvertType.Name = "btnConvertType";
            this.btnConvertType.NormalBackColor = Color.FromArgb(69, 78, 97);
            this.btnConvertType.NormalForeColor = Color.White;
            this.btnConvertType.DisableBackgroundImage = null;
            this.btnConvertType.DisableImage = null;            
            this.btnConvertType.NormalBackgroundImage = null;
            this.btnConvertType.NormalImage = null;
            this.btnConvertType.NormalBorderColor = Color.FromArgb(68, 187, 130);
            this.btnConvertType.DownBackgroundImage = null;
            this.btnConvertType.DownImage = null;
            this.btnConvertType.HoverBackgroundImage = null;
            this.btnConvertType.HoverImage = null;
            this.btnConvertType.Size = new Size(75, 48);
            this.btnConvertType.TabIndex = 18;
            this.btnConvertType.TooltipText = null;
            this.btnConvertType.UseVisualStyleBackColor = false;
            this.btnConvertType.Visible = false;

            this.btnConvertType.FlatStyle = FlatStyle.Flat;
            this.btnConvertType.FlatAppearance.BorderColor = Color.FromArgb(0, 0, 0, 0);
            this.btnConvertType.FlatAppearance.BorderSize = 0;
            this.btnConvertType.FlatAppearance.CheckedBackColor = Color.Transparent;
            this.btnConvertType.FlatAppearance.MouseDownBackColor = Color.Transparent;
            this.btnConvertType.FlatAppearance.MouseOverBackColor = Color.Transparent;

            //
            //SubConvertItem
            //

            this.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.Controls.Add(this.btnConvertType);
            this.Controls.Add(this.lbTitile);
            this.Controls.Add(this.imgDuration);
            this.Controls.Add(this.lbDuration);
            this.Controls.Add(this.lbSize);
            this.Controls.Add(this.imgFileSize);
            this.Controls.Add(this.lbResolution);
            this.Controls.Add(this.imgResolution);
            this.Controls.Add(this.lbFormat);
            this.Controls.Add(this.imgFormat);
            this.Name = "SubConvertItem";
            this.Size = new Size(367, 56);
            ((System.ComponentModel.ISupportInitialize)(this.imgDuration)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.imgFileSize)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.imgResolution)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.imgFormat)).EndInit();

            this.ResumeLayout(false);
            this.PerformLayout();

        }

        internal virtual PictureBox imgDuration { get;  set; }
        internal virtual Label lbDuration { get;  set; }
        internal virtual Label lbSize { get;  set; }
        internal virtual PictureBox imgFileSize { get;  set; }
        internal virtual Label lbResolution { get;  set; }
        internal virtual PictureBox imgResolution { get;  set; }
        internal virtual Label lbFormat { get;  set; }
        internal virtual PictureBox imgFormat { get;  set; }
        internal virtual Label lbTitile { get;  set; }
        internal virtual ImageButton btnConvertType { get; set; }

        public event EventHandler OnClick;

        /// <summary>
        /// Backing field for BorderColor; setting it does not call Invalidate, so a new color
        /// appears only at the next repaint.
        /// </summary>
        private Color _BorderColor;  

        public Color BorderColor
        {
            get { return _BorderColor; }
            set { _BorderColor = value; }
        }

        /// <summary>
        /// These read the label text, so before any TaskItem call they return the designer
        /// placeholders, such as "05:00".
        /// </summary>
        public string Duration { get { return lbDuration.Text; } }
        public string Filesize { get { return lbSize.Text; } }
        public string Format { get { return lbFormat.Text; } }
        public string Resolustion { get { return lbResolution.Text; } }
         

        public SubConvertItem()
        {


#pragma warning restore 1591
            // Default frame color used by OnPaintBackground.
            BorderColor = Color.FromArgb(55, 51, 52);
            InitializeComponent();
            // init assigns images to the PictureBoxes that InitializeComponent creates, so it must
            // run after it.
            init();
        }

        private void init()
        {
            //Initial UI Resource
            imgFileSize.Image = Properties.Resources.imgFileSize;
            imgResolution.Image = Properties.Resources.imgResolution;
            imgDuration.Image = Properties.Resources.imgDuration;
            imgFormat.Image = Properties.Resources.imgFormat;
            BorderStyle = BorderStyle.FixedSingle;
            Font = CommonUtility.Fonts.Font8;
            this.BackColor = System.Drawing.Color.Transparent;
            this.ForeColor = System.Drawing.Color.FromArgb(177, 177, 177);


        }

        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:验证公共方法的参数", Justification = "<挂起>")]
        public void TaskItemInInfo(TaskItem Item)
        {
            // The designer sets lbTitile.Visible to false, so this text is stored but not shown
            // while that stays false.
            lbTitile.Text = LangHelper.GetLang("AgtVideoConverter_IN", "Label1");
            // Example: "C:\v\clip.mp4" gives ".mp4", then ".MP4", then "MP4" after the dot is
            // removed.
            lbFormat.Text = Path.GetExtension(Item.Task.in_file).ToUpper().Replace(".", "").Trim();
            TimeSpan time = Item.InDuration;
            // Casting TotalHours keeps hours past a day, and D2 pads to two digits: 26h 5m 3s is
            // shown as "26:05:03".
            lbDuration.Text = string.Format("{0:D2}:{1:D2}:{2:D2}", (int)time.TotalHours, time.Minutes, time.Seconds);
            lbSize.Text = Item.InFileSize.ToFileSizeFormat();
            lbResolution.Text = Item.InResolution;
        }

        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:验证公共方法的参数", Justification = "<挂起>")]
        public void TaskItemOutInfo(TaskItem Item)
        {
            lbTitile.Text = LangHelper.GetLang("AgtVideoConverter_OUT", "OUT");
            // A null out_fname gives an empty label; unlike the input side, the name is only
            // uppercased, with nothing stripped.
            lbFormat.Text = (Item.Task.out_fname ?? string.Empty).ToUpper();

            TimeSpan time = Item.OutDuration;

            // A negative Quality shows OutputMediaFileSize with two decimals, so 12.3456 becomes
            // "12.35MB"; any other Quality shows the localized unknown text.
            string ret = Item.Quality < 0 ? string.Format("{0:F2}MB", Item.OutputMediaFileSize) :
                LangHelper.GetLang("AgtVideoConverter_1704XX_A", "Unknow");

            lbSize.Text = ret;
            lbResolution.Text = Item.OutResolution;
            lbDuration.Text = string.Format("{0:D2}:{1:D2}:{2:D2}", (int)time.TotalHours, time.Minutes, time.Seconds);
        }

        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:验证公共方法的参数", Justification = "<挂起>")]
        public void TaskItemOutFilesize(TaskItem Item)
        {
            // This uses the same rule as TaskItemOutInfo, so the size label can be refreshed
            // without touching the other labels.
            string ret = Item.Quality < 0 ? string.Format("{0:F2}MB", Item.OutputMediaFileSize) :
                LangHelper.GetLang("AgtVideoConverter_1704XX_A", "Unknow");

            lbSize.Text = ret;
        }


        /// <summary>
        /// The thresholds use a strict &gt;, so exactly 1048576 falls to the KB branch as "1024.00
        /// KB". A value of 1024 gives "1024.00 B" and 1536 gives "1.50 KB". Negative values land in
        /// the B branch, and NaN gives "Unkown".
        /// </summary>
        public string GetOutPutSizeString(double len)
        {
            string ret = null;

            if (double.IsNaN(len))
            {
                ret = "Unkown";
            }
            else if (len > Math.Pow(1024, 4))
            {
                ret = string.Format("{0:F2} TB", len / 1024 / 1024 / 1024/1024);
            }
            else if (len > Math.Pow(1024, 3))
            {
                ret = string.Format("{0:F2} GB", len / 1024 / 1024 / 1024);
            }
            else if (len > Math.Pow(1024, 2))
            {
                ret = string.Format("{0:F2} MB", len / 1024 / 1024);
            }
            else if (len <= 1024)
            {
                ret = string.Format("{0:F2} B", len);
            }
            else
            {
                ret = string.Format("{0:F2} KB", len / 1024);
            }

            return ret;
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            base.OnPaintBackground(e);
            // Each line ends at Right-1 or Bottom-1, so all four lines stay inside the client area
            // and form a rectangle drawn over the background.
            var r = ClientRectangle;
            e.Graphics.DrawLine(new Pen(this.BorderColor), new Point(0, 0), new Point(0, r.Bottom - 1));
            e.Graphics.DrawLine(new Pen(this.BorderColor), new Point(r.Right - 1, 0), new Point(r.Right - 1, r.Bottom - 1));
                
            e.Graphics.DrawLine(new Pen(this.BorderColor), new Point(0, 0), new Point(r.Right - 1, 0));
            e.Graphics.DrawLine(new Pen(this.BorderColor), new Point(0, r.Bottom - 1), new Point(r.Right - 1, r.Bottom - 1));
        }


    }
}
