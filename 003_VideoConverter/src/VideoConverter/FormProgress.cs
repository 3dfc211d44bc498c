/*
 * Shows a dialog that names the file being handled and moves a bar forward as each new name
 * arrives. Callers set fileName for each file. Its setter stores the name through _fileName,
 * advances the bar, updates the label and repaints at once. The label also takes the stored name
 * when the form loads. The cancel button closes the dialog with a Cancel result.
 */
namespace VideoConverter
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    using Microsoft.VisualBasic;

    public partial class FormProgress : FormSkinFramePop
    {
        private string infoText;
        private int progressValue;
        private ProgressBarStyle progressStyle;
        private string fileNameValue;
        private int fileNumValue;

        public FormProgress()
        {
            InitializeComponent();
            // Subscribing here lets the label pick up a fileName that was set before the form is
            // shown.
            Load += FormProgress_Load;
        }

        public string _fileName
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.fileNameValue;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.fileNameValue = value;
            }
        }

        public int fileNum
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.fileNumValue;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.fileNumValue = value;
            }
        }

        public string fileName
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._fileName;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this._fileName = value;
                // Each new name moves the bar forward by 10, capped at Maximum. For example, Value
                // 95 with Maximum 100 gives min(105, 100) = 100. A bar that is already full is
                // left unchanged.
                if (this.progressBar.Value != this.progressBar.Maximum)
                {
                    this.progressBar.Value = Math.Min((int)Math.Round(Conversion.Val(this.progressBar.Value + 10)), this.progressBar.Maximum);
                }
                this.lblInfo.Text = value;
                // Refresh repaints right away, so the new name shows even while the caller keeps
                // the UI thread busy.
                this.Refresh();
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowFileName()
        {
            this.lblInfo.Text = this._fileName;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void FormProgress_Load(object sender, EventArgs e)
        {
            this.lblInfo.Text = this.fileName;
        }
    }
}
