/*
 * Provides a settings tab page for converter options: output folders for conversions and
 * snapshots, several confirm and prompt toggles, and a processor count. LoadConfigs first runs
 * LoadDefaultConfig to fill empty folders and clamp the processor fraction, then copies
 * ConverterConfig values into the controls. SaveConfigs writes the controls back, turning the
 * processor count into a fraction of Environment.ProcessorCount, then reapplies the same defaults.
 * The browse buttons open a folder picker that starts at the matching text box path, and the
 * open-folder buttons pass that path to FileManager. UpdateLanguage reloads the localized texts,
 * then resizes the checkboxes and realigns the numeric box.
 */
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace VideoConverter
{
    [DesignerGenerated]
    public class SettingConvertPage : SettingsTabPage
    {
        public SettingConvertPage()
        {
            // This must run before SetButtonImage, because InitializeComponent creates the buttons
            // that SetButtonImage dereferences; reversing the calls would throw
            // NullReferenceException.
            InitializeComponent();
            SetButtonImage();
        }

        /// <summary>
        /// Horizontal gap in pixels between the right edge of chkUseProcessorsEnabled and
        /// numUseProcessors, applied in UpdateCheckboxPosAndWidth.
        /// </summary>
        private const int UseProcessorsNumOffset = 8;

        private System.ComponentModel.IContainer components;

        // UserControl 重写 dispose 以清理组件列表。

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The null check lets Dispose run whether or not a components container was ever
            // assigned.
            if (disposing && components is object)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }


        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(SettingConvertPage));
            lbOutFolderConvert = new System.Windows.Forms.Label();
            txtOutFolderConvert = new TextBoxEx();
            btnBrowseConvert = new ImageButtonEx();
            btnOpenFolderConvert = new ImageButtonEx();
            btnOpenFolderSnapshot = new ImageButtonEx();
            btnBrowseSnapshot = new ImageButtonEx();
            txtOutFolderSnapshot = new TextBoxEx();
            lbOutFolderSnapshot = new System.Windows.Forms.Label();
            chkConfirmOnStop = new ucCheckBox();
            chkConfirmOnDelete = new ucCheckBox();
            chkPromptOnComplete = new ucCheckBox();
            chkOpenOnComplete = new ucCheckBox();
            chkUseProcessorsEnabled = new ucCheckBox();
            numUseProcessors = new System.Windows.Forms.NumericUpDown();
            ((System.ComponentModel.ISupportInitialize)numUseProcessors).BeginInit();
            SuspendLayout();
            // 
            // lbOutFolderConvert
            // 
            lbOutFolderConvert.AutoSize = true;
            lbOutFolderConvert.ForeColor = Color.White;
            lbOutFolderConvert.Location = new System.Drawing.Point(13, 22);
            lbOutFolderConvert.Name = "lbOutFolderConvert";
            lbOutFolderConvert.Size = new System.Drawing.Size(87, 15);
            lbOutFolderConvert.TabIndex = 0;
            lbOutFolderConvert.Text = "转换输出目录:";
            // 
            // txtOutFolderConvert
            // 
            txtOutFolderConvert.BackgroundImageLayout = ImageLayout.Center;
            txtOutFolderConvert.CursorDefault = null;
            txtOutFolderConvert.ExStyleTransparent = false;
            txtOutFolderConvert.Font = new System.Drawing.Font("微软雅黑", 9.0f);
            txtOutFolderConvert.Location = new System.Drawing.Point(16, 40);
            txtOutFolderConvert.Name = "txtOutFolderConvert";
            txtOutFolderConvert.Size = new System.Drawing.Size(333, 23);
            txtOutFolderConvert.TabIndex = 1;
            // 
            // btnBrowseConvert
            // 
            btnBrowseConvert.Cursor = Cursors.Hand;
            btnBrowseConvert.ImageDown = null;
            btnBrowseConvert.ImageHover = null;
            btnBrowseConvert.ImageNormal = null;
            btnBrowseConvert.Location = new System.Drawing.Point(355, 40);
            btnBrowseConvert.Name = "btnBrowseConvert";
            btnBrowseConvert.Size = new System.Drawing.Size(24, 24);
            btnBrowseConvert.TabIndex = 2;
            // 
            // btnOpenFolderConvert
            // 
            btnOpenFolderConvert.Cursor = Cursors.Hand;
            btnOpenFolderConvert.ImageDown = null;
            btnOpenFolderConvert.ImageHover = null;
            btnOpenFolderConvert.ImageNormal = null;
            btnOpenFolderConvert.Location = new System.Drawing.Point(400, 40);
            btnOpenFolderConvert.Name = "btnOpenFolderConvert";
            btnOpenFolderConvert.Size = new System.Drawing.Size(24, 24);
            btnOpenFolderConvert.TabIndex = 3;
            // 
            // btnOpenFolderSnapshot
            // 
            btnOpenFolderSnapshot.Cursor = Cursors.Hand;
            btnOpenFolderSnapshot.ImageDown = null;
            btnOpenFolderSnapshot.ImageHover = null;
            btnOpenFolderSnapshot.ImageNormal = null;
            btnOpenFolderSnapshot.Location = new System.Drawing.Point(400, 92);
            btnOpenFolderSnapshot.Name = "btnOpenFolderSnapshot";
            btnOpenFolderSnapshot.Size = new System.Drawing.Size(24, 24);
            btnOpenFolderSnapshot.TabIndex = 7;
            // 
            // btnBrowseSnapshot
            // 
            btnBrowseSnapshot.Cursor = Cursors.Hand;
            btnBrowseSnapshot.ImageDown = null;
            btnBrowseSnapshot.ImageHover = null;
            btnBrowseSnapshot.ImageNormal = null;
            btnBrowseSnapshot.Location = new System.Drawing.Point(355, 92);
            btnBrowseSnapshot.Name = "btnBrowseSnapshot";
            btnBrowseSnapshot.Size = new System.Drawing.Size(24, 24);
            btnBrowseSnapshot.TabIndex = 6;
            // 
            // txtOutFolderSnapshot
            // 
            txtOutFolderSnapshot.BackgroundImageLayout = ImageLayout.Center;
            txtOutFolderSnapshot.CursorDefault = null;
            txtOutFolderSnapshot.ExStyleTransparent = false;
            txtOutFolderSnapshot.Font = new System.Drawing.Font("微软雅黑", 9.0f);
            txtOutFolderSnapshot.Location = new System.Drawing.Point(16, 92);
            txtOutFolderSnapshot.Name = "txtOutFolderSnapshot";
            txtOutFolderSnapshot.Size = new System.Drawing.Size(333, 23);
            txtOutFolderSnapshot.TabIndex = 5;
            // 
            // lbOutFolderSnapshot
            // 
            lbOutFolderSnapshot.AutoSize = true;
            lbOutFolderSnapshot.ForeColor = Color.White;
            lbOutFolderSnapshot.Location = new System.Drawing.Point(13, 74);
            lbOutFolderSnapshot.Name = "lbOutFolderSnapshot";
            lbOutFolderSnapshot.Size = new System.Drawing.Size(108, 15);
            lbOutFolderSnapshot.TabIndex = 4;
            lbOutFolderSnapshot.Text = "视频截图输出目录:";
            // 
            // chkConfirmOnStop
            // 
            chkConfirmOnStop.AutoSize = true;
            chkConfirmOnStop.BackColor = Color.Transparent;
            chkConfirmOnStop.Checked = false;
            chkConfirmOnStop.Cursor = Cursors.Hand;
            chkConfirmOnStop.Font = new Font("微软雅黑", 9.0f);
            chkConfirmOnStop.ForeColor = Color.White;
            chkConfirmOnStop.ImageDown = (Image)resources.GetObject("chkConfirmOnStop.ImageDown");
            chkConfirmOnStop.ImageHover = (Image)resources.GetObject("chkConfirmOnStop.ImageHover");
            chkConfirmOnStop.ImageNormal = (Image)resources.GetObject("chkConfirmOnStop.ImageNormal");
            chkConfirmOnStop.Location = new Point(16, 156);
            chkConfirmOnStop.Name = "chkConfirmOnStop";
            chkConfirmOnStop.Size = new Size(206, 16);
            chkConfirmOnStop.TabIndex = 8;
            chkConfirmOnStop.TextStr = "在停止转换前询问(&C)";
            chkConfirmOnStop.TooltipText = "";
            chkConfirmOnStop.UseVisualStyleBackColor = false;
            // 
            // chkConfirmOnDelete
            // 
            chkConfirmOnDelete.AutoSize = true;
            chkConfirmOnDelete.BackColor = Color.Transparent;
            chkConfirmOnDelete.Checked = false;
            chkConfirmOnDelete.Cursor = Cursors.Hand;
            chkConfirmOnDelete.Font = new Font("微软雅黑", 9.0f);
            chkConfirmOnDelete.ForeColor = Color.White;
            chkConfirmOnDelete.ImageDown = (Image)resources.GetObject("chkConfirmOnDelete.ImageDown");
            chkConfirmOnDelete.ImageHover = (Image)resources.GetObject("chkConfirmOnDelete.ImageHover");
            chkConfirmOnDelete.ImageNormal = (Image)resources.GetObject("chkConfirmOnDelete.ImageNormal");
            chkConfirmOnDelete.Location = new Point(16, 185);
            chkConfirmOnDelete.Name = "chkConfirmOnDelete";
            chkConfirmOnDelete.Size = new Size(250, 16);
            chkConfirmOnDelete.TabIndex = 9;
            chkConfirmOnDelete.TextStr = "在删除文件和文件夹前询问(&F)";
            chkConfirmOnDelete.TooltipText = "";
            chkConfirmOnDelete.UseVisualStyleBackColor = false;
            // 
            // chkPromptOnComplete
            // 
            chkPromptOnComplete.AutoSize = true;
            chkPromptOnComplete.BackColor = Color.Transparent;
            chkPromptOnComplete.Checked = false;
            chkPromptOnComplete.Cursor = Cursors.Hand;
            chkPromptOnComplete.Font = new Font("微软雅黑", 9.0f);
            chkPromptOnComplete.ForeColor = Color.White;
            chkPromptOnComplete.ImageDown = (Image)resources.GetObject("chkPromptOnComplete.ImageDown");
            chkPromptOnComplete.ImageHover = (Image)resources.GetObject("chkPromptOnComplete.ImageHover");
            chkPromptOnComplete.ImageNormal = (Image)resources.GetObject("chkPromptOnComplete.ImageNormal");
            chkPromptOnComplete.Location = new Point(16, 214);
            chkPromptOnComplete.Name = "chkPromptOnComplete";
            chkPromptOnComplete.Size = new Size(204, 16);
            chkPromptOnComplete.TabIndex = 10;
            chkPromptOnComplete.TextStr = "转换完毕后弹出提示(&L)";
            chkPromptOnComplete.TooltipText = "";
            chkPromptOnComplete.UseVisualStyleBackColor = false;
            // 
            // chkOpenOnComplete
            // 
            chkOpenOnComplete.AutoSize = true;
            chkOpenOnComplete.BackColor = Color.Transparent;
            chkOpenOnComplete.Checked = false;
            chkOpenOnComplete.Cursor = Cursors.Hand;
            chkOpenOnComplete.Font = new Font("微软雅黑", 9.0f);
            chkOpenOnComplete.ForeColor = Color.White;
            chkOpenOnComplete.ImageDown = (Image)resources.GetObject("chkOpenOnComplete.ImageDown");
            chkOpenOnComplete.ImageHover = (Image)resources.GetObject("chkOpenOnComplete.ImageHover");
            chkOpenOnComplete.ImageNormal = (Image)resources.GetObject("chkOpenOnComplete.ImageNormal");
            chkOpenOnComplete.Location = new Point(16, 243);
            chkOpenOnComplete.Name = "chkOpenOnComplete";
            chkOpenOnComplete.Size = new Size(191, 16);
            chkOpenOnComplete.TabIndex = 11;
            chkOpenOnComplete.TextStr = "转换完毕后打开输出目录";
            chkOpenOnComplete.TooltipText = "";
            chkOpenOnComplete.UseVisualStyleBackColor = false;
            // 
            // chkUseProcessorsEnabled
            // 
            chkUseProcessorsEnabled.AutoSize = true;
            chkUseProcessorsEnabled.BackColor = Color.Transparent;
            chkUseProcessorsEnabled.Checked = false;
            chkUseProcessorsEnabled.Cursor = Cursors.Hand;
            chkUseProcessorsEnabled.Font = new Font("微软雅黑", 9.0f);
            chkUseProcessorsEnabled.ForeColor = Color.White;
            chkUseProcessorsEnabled.ImageDown = (Image)resources.GetObject("chkUseProcessorsEnabled.ImageDown");
            chkUseProcessorsEnabled.ImageHover = (Image)resources.GetObject("chkUseProcessorsEnabled.ImageHover");
            chkUseProcessorsEnabled.ImageNormal = (Image)resources.GetObject("chkUseProcessorsEnabled.ImageNormal");
            chkUseProcessorsEnabled.Location = new Point(16, 272);
            chkUseProcessorsEnabled.Name = "chkUseProcessorsEnabled";
            chkUseProcessorsEnabled.Size = new Size(165, 16);
            chkUseProcessorsEnabled.TabIndex = 12;
            chkUseProcessorsEnabled.TextStr = "转换时使用多处理器.";
            chkUseProcessorsEnabled.TooltipText = "";
            chkUseProcessorsEnabled.UseVisualStyleBackColor = false;
            // 
            // numUseProcessors
            // 
            numUseProcessors.Location = new System.Drawing.Point(216, 272);
            numUseProcessors.Name = "numUseProcessors";
            numUseProcessors.Size = new System.Drawing.Size(61, 21);
            numUseProcessors.TabIndex = 13;
            // 
            // SettingConvertPage
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(96.0f, 96.0f);
            BackColor = SystemColors.Control;
            Controls.Add(numUseProcessors);
            Controls.Add(chkUseProcessorsEnabled);
            Controls.Add(chkOpenOnComplete);
            Controls.Add(chkPromptOnComplete);
            Controls.Add(chkConfirmOnDelete);
            Controls.Add(chkConfirmOnStop);
            Controls.Add(btnOpenFolderSnapshot);
            Controls.Add(btnBrowseSnapshot);
            Controls.Add(txtOutFolderSnapshot);
            Controls.Add(lbOutFolderSnapshot);
            Controls.Add(btnOpenFolderConvert);
            Controls.Add(btnBrowseConvert);
            Controls.Add(txtOutFolderConvert);
            Controls.Add(lbOutFolderConvert);
            Name = "SettingConvertPage";
            NeedSaveConfig = true;
            Size = new Size(431, 355);
            ((System.ComponentModel.ISupportInitialize)numUseProcessors).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
        internal virtual System.Windows.Forms.Label lbOutFolderConvert { get; set; }
        internal virtual TextBoxEx txtOutFolderConvert { get; set; }

        private ImageButtonEx _btnBrowseConvert;

        /// <summary>
        /// The setter detaches btnBrowseConvert_Click from the previous button and attaches it to
        /// the new one, so the assignment in InitializeComponent is what wires the click. Removing
        /// with a fresh delegate works because delegates compare equal by target and method. The
        /// other three button properties follow the same pattern.
        /// </summary>
        internal virtual ImageButtonEx btnBrowseConvert
        {
            get
            {
                return _btnBrowseConvert;
            }

            set
            {
                var eventHandler = new EventHandler(btnBrowseConvert_Click);
                if (_btnBrowseConvert != null)
                {
                    _btnBrowseConvert.Click -= eventHandler;
                }

                _btnBrowseConvert = value;
                if (_btnBrowseConvert != null)
                {
                    _btnBrowseConvert.Click += eventHandler;
                }
            }
        }

        private ImageButtonEx _btnOpenFolderConvert;

        internal virtual ImageButtonEx btnOpenFolderConvert
        {
            get
            {
                return _btnOpenFolderConvert;
            }

            set
            {
                var eventHandler = new EventHandler(btnOpenFolderConvert_Click);
                if (_btnOpenFolderConvert != null)
                {
                    _btnOpenFolderConvert.Click -= eventHandler;
                }

                _btnOpenFolderConvert = value;
                if (_btnOpenFolderConvert != null)
                {
                    _btnOpenFolderConvert.Click += eventHandler;
                }
            }
        }

        private ImageButtonEx _btnOpenFolderSnapshot;

        internal virtual ImageButtonEx btnOpenFolderSnapshot
        {
            get
            {
                return _btnOpenFolderSnapshot;
            }

            set
            {
                var eventHandler = new EventHandler(btnOpenFolderSnapshot_Click);
                if (_btnOpenFolderSnapshot != null)
                {
                    _btnOpenFolderSnapshot.Click -= eventHandler;
                }

                _btnOpenFolderSnapshot = value;
                if (_btnOpenFolderSnapshot != null)
                {
                    _btnOpenFolderSnapshot.Click += eventHandler;
                }
            }
        }

        private ImageButtonEx _btnBrowseSnapshot;

        internal virtual ImageButtonEx btnBrowseSnapshot
        {
            get
            {
                return _btnBrowseSnapshot;
            }

            set
            {
                var eventHandler = new EventHandler(btnBrowseSnapshot_Click);
                if (_btnBrowseSnapshot != null)
                {
                    _btnBrowseSnapshot.Click -= eventHandler;
                }

                _btnBrowseSnapshot = value;
                if (_btnBrowseSnapshot != null)
                {
                    _btnBrowseSnapshot.Click += eventHandler;
                }
            }
        }
        internal virtual TextBoxEx txtOutFolderSnapshot { get; set; }
        internal virtual System.Windows.Forms.Label lbOutFolderSnapshot { get; set; }
        internal virtual ucCheckBox chkConfirmOnStop { get; set; }
        internal virtual ucCheckBox chkConfirmOnDelete { get; set; }
        internal virtual ucCheckBox chkPromptOnComplete { get; set; }
        internal virtual ucCheckBox chkOpenOnComplete { get; set; }
        internal virtual ucCheckBox chkUseProcessorsEnabled { get; set; }
        internal virtual System.Windows.Forms.NumericUpDown numUseProcessors { get; set; }

        private void btnBrowseConvert_Click(object sender, EventArgs e)
        {
            // The picker starts at the folder currently typed in the text box, and its description
            // uses a localized string with a Chinese fallback.
            var fbd = new FolderBrowserDialog() { SelectedPath = txtOutFolderConvert.Text, Description = LangHelper.GetLang("TC_chooseFolder", "请选择一个文件夹") };
            try
            {
                // FindForm makes the dialog modal to the owning form; any result other than OK
                // leaves the text box unchanged.
                if (fbd.ShowDialog(this.FindForm()) == DialogResult.OK)
                {
                    txtOutFolderConvert.Text = fbd.SelectedPath;
                }
            }
            finally
            {
                // The finally block disposes the dialog even if ShowDialog throws.
                if (fbd != null)
                    ((IDisposable)fbd).Dispose();
            }
        }

        private void btnBrowseSnapshot_Click(object sender, EventArgs e)
        {
            var fbd = new FolderBrowserDialog() { SelectedPath = txtOutFolderSnapshot.Text, Description = LangHelper.GetLang("TC_chooseFolder", "请选择一个文件夹") };
            try
            {
                if (fbd.ShowDialog(this.FindForm()) == DialogResult.OK)
                {
                    txtOutFolderSnapshot.Text = fbd.SelectedPath;
                }
            }
            finally
            {
                if (fbd != null)
                    ((IDisposable)fbd).Dispose();
            }
        }

        private void btnOpenFolderConvert_Click(object sender, EventArgs e)
        {
            // An empty file array is passed, so only the folder itself is given to FileManager,
            // with no files to select.
            FileManager.OpenFolderAndSelectFiles(txtOutFolderConvert.Text, new string[0]);
        }

        private void btnOpenFolderSnapshot_Click(object sender, EventArgs e)
        {
            FileManager.OpenFolderAndSelectFiles(txtOutFolderSnapshot.Text, new string[0]);
        }

        /// <summary>
        /// Normalizes ConverterConfig in place: an empty folder becomes
        /// Personal\CompanyName\ProductName\Output or \SnapShot. UseProcessorsNum is kept as a
        /// fraction of the processor count within (0, 1]. For example, -0.5 and 0 become 1, 1.5
        /// becomes 1, and 0.5 stays 0.5.
        /// </summary>
        private void LoadDefaultConfig()
        {
            if (string.IsNullOrEmpty(ConverterConfig.OutputDir))
            {
                var basePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal),
                                                                CommonUtility.ProjectInfoManger.AppInfo.CompanyName,
                                                                CommonUtility.ProjectInfoManger.AppInfo.ProductName);
                ConverterConfig.OutputDir = Path.Combine(basePath, "Output");
            }

            if (ConverterConfig.UseProcessorsNum <= 0)
            {
                ConverterConfig.UseProcessorsNum = 1f;
            }

            if (ConverterConfig.UseProcessorsNum > 1f)
            {
                ConverterConfig.UseProcessorsNum = 1f;
            }

            if (string.IsNullOrEmpty(ConverterConfig.SnapShotDir))
            {
                var basePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal),
                                                                CommonUtility.ProjectInfoManger.AppInfo.CompanyName,
                                                                CommonUtility.ProjectInfoManger.AppInfo.ProductName);
                ConverterConfig.SnapShotDir = Path.Combine(basePath, "SnapShot");
            }
        }

        protected override void LoadConfigs()
        {
            LoadDefaultConfig();
            chkConfirmOnStop.Checked = ConverterConfig.ConfirmOnStop;
            chkConfirmOnDelete.Checked = ConverterConfig.ConfirmOnDelete;
            txtOutFolderConvert.Text = ConverterConfig.OutputDir;
            txtOutFolderSnapshot.Text = ConverterConfig.SnapShotDir;
            chkPromptOnComplete.Checked = ConverterConfig.PromptOnComplete;
            chkOpenOnComplete.Checked = ConverterConfig.OpenOnComplete;
            chkUseProcessorsEnabled.Checked = ConverterConfig.UseProcessorsEnabled;
            // The stored fraction is scaled back to a count. With 0.5 on 8 processors the count is
            // 4; with 0.5 on 3 processors the product 1.5 becomes 2, because Convert.ToInt32
            // rounds halves to even.
            numUseProcessors.Value = Convert.ToInt32(ConverterConfig.UseProcessorsNum * Environment.ProcessorCount);
        }

        private void SetButtonImage()
        {
            // This overrides the SystemColors.Control background set in InitializeComponent with
            // the skin's dark color.
            BackColor = Color.FromArgb(45, 54, 76);
            btnBrowseConvert.SetImages(CommonSourceManager.Skin.Default.Res_浏览文件normal, CommonSourceManager.Skin.Default.Res_浏览文件hover, CommonSourceManager.Skin.Default.Res_浏览文件down);
            btnOpenFolderConvert.SetImages(CommonSourceManager.Skin.Default.Res_打开目录normal, CommonSourceManager.Skin.Default.Res_打开目录hover, CommonSourceManager.Skin.Default.Res_打开目录down);
            btnBrowseSnapshot.SetImages(CommonSourceManager.Skin.Default.Res_浏览文件normal, CommonSourceManager.Skin.Default.Res_浏览文件hover, CommonSourceManager.Skin.Default.Res_浏览文件down);
            btnOpenFolderSnapshot.SetImages(CommonSourceManager.Skin.Default.Res_打开目录normal, CommonSourceManager.Skin.Default.Res_打开目录hover, CommonSourceManager.Skin.Default.Res_打开目录down);
        }

        public override bool SaveConfigs()
        {
            ConverterConfig.ConfirmOnStop = chkConfirmOnStop.Checked;
            ConverterConfig.ConfirmOnDelete = chkConfirmOnDelete.Checked;
            ConverterConfig.OutputDir = txtOutFolderConvert.Text;
            ConverterConfig.SnapShotDir = txtOutFolderSnapshot.Text;
            ConverterConfig.PromptOnComplete = chkPromptOnComplete.Checked;
            ConverterConfig.OpenOnComplete = chkOpenOnComplete.Checked;
            ConverterConfig.UseProcessorsEnabled = chkUseProcessorsEnabled.Checked;
            // Value is decimal, so dividing by the int processor count is decimal division, not
            // integer division. For example, 4 of 8 processors gives 0.5. Choosing 0 gives 0,
            // which LoadDefaultConfig then resets to 1, meaning all processors.
            ConverterConfig.UseProcessorsNum = Convert.ToSingle(numUseProcessors.Value / Environment.ProcessorCount);
            // Running the defaults after saving means an emptied folder text box is stored as the
            // default path instead of an empty string.
            LoadDefaultConfig();
            // Every path returns true.
            return true;
        }
        public override void UpdateLanguage()
        {
            // Each fallback string matches the designer default, so a missing language key leaves
            // the original Chinese text.
            lbOutFolderConvert.Text = LangHelper.GetLang("DP_FilesOut", "转换输出目录:");
            lbOutFolderSnapshot.Text = LangHelper.GetLang("TC_OutSnapShotPath", "视频截图输出目录:");
            chkConfirmOnStop.TextStr = LangHelper.GetLang("TC_StopConvert", "在停止转换前询问(&C)");
            chkConfirmOnDelete.TextStr = LangHelper.GetLang("TC_ConfirmDelete", "在删除文件和文件夹前询问(&F)");
            chkPromptOnComplete.TextStr = LangHelper.GetLang("TC_popupDialogue", "转换完毕后弹出提示(&L)");
            chkOpenOnComplete.TextStr = LangHelper.GetLang("TC_OpenOutFolder", "转换完毕后打开输出目录");
            chkUseProcessorsEnabled.TextStr = LangHelper.GetLang("TC_UseProcessorsEnabled", "转换时使用多处理器.");
            btnOpenFolderConvert.SetToolTipText(LangHelper.GetLang("TC_FoldOpenDir", "打开目录"));
            btnOpenFolderSnapshot.SetToolTipText(LangHelper.GetLang("TC_FoldOpenDir", "打开目录"));
            btnBrowseConvert.SetToolTipText(LangHelper.GetLang("DP_Btn_Browse", "浏览"));
            btnBrowseSnapshot.SetToolTipText(LangHelper.GetLang("DP_Btn_Browse", "浏览"));
            // This runs after all texts are set, because checkbox widths depend on text length in
            // the current language.
            UpdateCheckboxPosAndWidth();
        }

        private void UpdateCheckboxPosAndWidth()
        {
            ucCheckBox[] chks = { chkConfirmOnStop, chkConfirmOnDelete, chkPromptOnComplete, chkOpenOnComplete, chkUseProcessorsEnabled };
            // The numeric box is repositioned on every pass, but its final position comes from the
            // last pass (index 4), after chkUseProcessorsEnabled has had its width updated.
            for (int i = 0; i <= 4; i++)
            {
                chks[i].UpdateWidth();
                // This centers the numeric box vertically on the checkbox. With Top 272, checkbox
                // Height 16 and numeric Height 21, the value is 272 + (16 − 21) / 2 = 269.5.
                // Math.Round rounds that half to even, giving 270.
                numUseProcessors.Top = (int)Math.Round(chkUseProcessorsEnabled.Top + (chkUseProcessorsEnabled.Height - numUseProcessors.Height) / 2d);
                numUseProcessors.Left = chkUseProcessorsEnabled.Right + UseProcessorsNumOffset;
            }
        }
    }
}
