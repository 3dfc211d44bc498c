/*
 * Shows a modal licence reminder dialog that lists the limits of the unregistered build and the
 * benefits of buying, with buttons to enter a licence code, buy, or keep evaluating. TrialWarn is
 * the entry point: it creates the form, makes the caller its owner and picks where it opens. The
 * constructor builds the controls, then ApplySkin sets fonts and images and
 * FormTrialReminder_ReloadLanguage fills in localized texts. Both branch on AppInfo.IsRegister, so
 * a registered copy hides the limit rows and disables the register button. The three buttons reach
 * their Click handlers through property setters that rewire the handler whenever the button field
 * is replaced.
 */
using System;
using System.Threading.Tasks;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Drawing;

namespace VideoConverter
{
    /// <summary>
    /// Dialog built on FormSkinFramePop whose 32 pixel header is matched by the form's top Padding,
    /// so pnlContent fills the area below the header and pnlBottom holds the three buttons.
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class FormTrialReminder : FormSkinFramePop
    {

#region 初始化



        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // components is checked for null because only the designer pattern creates it;
                // base.Dispose runs in finally so the base form is released even if disposing the
                // container throws.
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

        /// <summary>
        /// Creates every control, sets its fixed pixel position and size, and nests the limit and
        /// benefit rows in pnlContent and the buttons in pnlBottom. Layout is suspended around the
        /// whole setup and resumed at the end so it is computed once. Assigning btnRegister,
        /// btnPurchase and btnEvaluate here goes through their property setters, which is what
        /// attaches their Click handlers.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void InitializeComponent()
        {
            this.pnlContent = new System.Windows.Forms.Panel();
            this.imgTick4 = new System.Windows.Forms.PictureBox();
            this.lbBenefit4 = new System.Windows.Forms.Label();
            this.imgLimit2 = new System.Windows.Forms.PictureBox();
            this.imgLimit1 = new System.Windows.Forms.PictureBox();
            this.lbLimitTitle = new System.Windows.Forms.Label();
            this.lbExpired = new System.Windows.Forms.Label();
            this.imgTick3 = new System.Windows.Forms.PictureBox();
            this.imgTick2 = new System.Windows.Forms.PictureBox();
            this.imgTick1 = new System.Windows.Forms.PictureBox();
            this.lbBenefit3 = new System.Windows.Forms.Label();
            this.lbBenefit2 = new System.Windows.Forms.Label();
            this.lbBenefit1 = new System.Windows.Forms.Label();
            this.lbBenefitTitle = new System.Windows.Forms.Label();
            this.imgIcon = new System.Windows.Forms.PictureBox();
            this.pnlBottom = new System.Windows.Forms.Panel();
            this.btnRegister = new RoundButton();
            this.btnPurchase = new RoundButton();
            this.btnEvaluate = new RoundButton();
            this.lbLimit3 = new ucHtmlLabel();
            this.lbLimit1 = new ucHtmlLabel();
            this.lbLimit2 = new System.Windows.Forms.Label();
            this.lbprice = new System.Windows.Forms.Label();
            this.pnlContent.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.imgTick4).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.imgLimit2).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.imgLimit1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.imgTick3).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.imgTick2).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.imgTick1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.imgIcon).BeginInit();
            this.pnlBottom.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlContent
            // 
            this.pnlContent.BackColor = System.Drawing.Color.Transparent;
            this.pnlContent.Controls.Add(this.lbLimit2);
            this.pnlContent.Controls.Add(this.lbLimit3);
            this.pnlContent.Controls.Add(this.lbLimit1);
            this.pnlContent.Controls.Add(this.imgTick4);
            this.pnlContent.Controls.Add(this.lbBenefit4);
            this.pnlContent.Controls.Add(this.imgLimit2);
            this.pnlContent.Controls.Add(this.imgLimit1);
            this.pnlContent.Controls.Add(this.lbLimitTitle);
            this.pnlContent.Controls.Add(this.lbExpired);
            this.pnlContent.Controls.Add(this.imgTick3);
            this.pnlContent.Controls.Add(this.imgTick2);
            this.pnlContent.Controls.Add(this.imgTick1);
            this.pnlContent.Controls.Add(this.lbBenefit3);
            this.pnlContent.Controls.Add(this.lbBenefit2);
            this.pnlContent.Controls.Add(this.lbBenefit1);
            this.pnlContent.Controls.Add(this.lbBenefitTitle);
            this.pnlContent.Controls.Add(this.imgIcon);
            this.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlContent.Location = new System.Drawing.Point(0, 32);
            this.pnlContent.Name = "pnlContent";
            this.pnlContent.Size = new System.Drawing.Size(690, 374);
            this.pnlContent.TabIndex = 3;
            this.pnlContent.Paint += new System.Windows.Forms.PaintEventHandler(this.pnlContent_Paint);
            // 
            // imgTick4
            // 
            this.imgTick4.Location = new System.Drawing.Point(111, 340);
            this.imgTick4.Margin = new System.Windows.Forms.Padding(2);
            this.imgTick4.Name = "imgTick4";
            this.imgTick4.Size = new System.Drawing.Size(14, 16);
            this.imgTick4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.imgTick4.TabIndex = 31;
            this.imgTick4.TabStop = false;
            // 
            // lbBenefit4
            // 
            this.lbBenefit4.AutoSize = true;
            this.lbBenefit4.ForeColor = System.Drawing.Color.FromArgb(102, 102, 102);
            this.lbBenefit4.Location = new System.Drawing.Point(144, 341);
            this.lbBenefit4.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbBenefit4.Name = "lbBenefit4";
            this.lbBenefit4.Size = new System.Drawing.Size(123, 15);
            this.lbBenefit4.TabIndex = 30;
            this.lbBenefit4.Text = "全程旁白，支持自定义音量";
            // 
            // imgLimit2
            // 
            this.imgLimit2.Location = new System.Drawing.Point(111, 159);
            this.imgLimit2.Margin = new System.Windows.Forms.Padding(2);
            this.imgLimit2.Name = "imgLimit2";
            this.imgLimit2.Size = new System.Drawing.Size(14, 16);
            this.imgLimit2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.imgLimit2.TabIndex = 29;
            this.imgLimit2.TabStop = false;
            // 
            // imgLimit1
            // 
            this.imgLimit1.Location = new System.Drawing.Point(111, 130);
            this.imgLimit1.Margin = new System.Windows.Forms.Padding(2);
            this.imgLimit1.Name = "imgLimit1";
            this.imgLimit1.Size = new System.Drawing.Size(14, 16);
            this.imgLimit1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.imgLimit1.TabIndex = 27;
            this.imgLimit1.TabStop = false;
            // 
            // lbLimitTitle
            // 
            this.lbLimitTitle.AutoSize = true;
            this.lbLimitTitle.ForeColor = System.Drawing.Color.Black;
            this.lbLimitTitle.Location = new System.Drawing.Point(108, 90);
            this.lbLimitTitle.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbLimitTitle.Name = "lbLimitTitle";
            this.lbLimitTitle.Size = new System.Drawing.Size(365, 15);
            this.lbLimitTitle.TabIndex = 25;
            this.lbLimitTitle.Text = "您正在使用的非专业版软件将向您展示如下限制：";
            // 
            // lbExpired
            // 
            this.lbExpired.AutoSize = true;
            this.lbExpired.ForeColor = System.Drawing.Color.FromArgb(255, 153, 58);
            this.lbExpired.Location = new System.Drawing.Point(208, 37);
            this.lbExpired.Name = "lbExpired";
            this.lbExpired.Size = new System.Drawing.Size(70, 15);
            this.lbExpired.TabIndex = 18;
            this.lbExpired.Text = "试用已过期";
            // 
            // imgTick3
            // 
            this.imgTick3.Location = new System.Drawing.Point(111, 309);
            this.imgTick3.Margin = new System.Windows.Forms.Padding(2);
            this.imgTick3.Name = "imgTick3";
            this.imgTick3.Size = new System.Drawing.Size(14, 16);
            this.imgTick3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.imgTick3.TabIndex = 15;
            this.imgTick3.TabStop = false;
            // 
            // imgTick2
            // 
            this.imgTick2.Location = new System.Drawing.Point(111, 279);
            this.imgTick2.Margin = new System.Windows.Forms.Padding(2);
            this.imgTick2.Name = "imgTick2";
            this.imgTick2.Size = new System.Drawing.Size(14, 16);
            this.imgTick2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.imgTick2.TabIndex = 14;
            this.imgTick2.TabStop = false;
            // 
            // imgTick1
            // 
            this.imgTick1.Location = new System.Drawing.Point(111, 250);
            this.imgTick1.Margin = new System.Windows.Forms.Padding(2);
            this.imgTick1.Name = "imgTick1";
            this.imgTick1.Size = new System.Drawing.Size(14, 16);
            this.imgTick1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.imgTick1.TabIndex = 12;
            this.imgTick1.TabStop = false;
            // 
            // lbBenefit3
            // 
            this.lbBenefit3.AutoSize = true;
            this.lbBenefit3.ForeColor = System.Drawing.Color.FromArgb(102, 102, 102);
            this.lbBenefit3.Location = new System.Drawing.Point(144, 309);
            this.lbBenefit3.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbBenefit3.Name = "lbBenefit3";
            this.lbBenefit3.Size = new System.Drawing.Size(76, 15);
            this.lbBenefit3.TabIndex = 9;
            this.lbBenefit3.Text = "视频简、繁、英";
            // 
            // lbBenefit2
            // 
            this.lbBenefit2.AutoSize = true;
            this.lbBenefit2.ForeColor = System.Drawing.Color.FromArgb(102, 102, 102);
            this.lbBenefit2.Location = new System.Drawing.Point(144, 280);
            this.lbBenefit2.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbBenefit2.Name = "lbBenefit2";
            this.lbBenefit2.Size = new System.Drawing.Size(82, 15);
            this.lbBenefit2.TabIndex = 8;
            this.lbBenefit2.Text = "简、繁、英字幕";
            // 
            // lbBenefit1
            // 
            this.lbBenefit1.AutoSize = true;
            this.lbBenefit1.ForeColor = System.Drawing.Color.FromArgb(102, 102, 102);
            this.lbBenefit1.Location = new System.Drawing.Point(144, 250);
            this.lbBenefit1.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbBenefit1.Name = "lbBenefit1";
            this.lbBenefit1.Size = new System.Drawing.Size(144, 15);
            this.lbBenefit1.TabIndex = 6;
            this.lbBenefit1.Text = "复制图片、音乐和素材库";
            // 
            // lbBenefitTitle
            // 
            this.lbBenefitTitle.AutoSize = true;
            this.lbBenefitTitle.ForeColor = System.Drawing.Color.Black;
            this.lbBenefitTitle.Location = new System.Drawing.Point(108, 217);
            this.lbBenefitTitle.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbBenefitTitle.Name = "lbBenefitTitle";
            this.lbBenefitTitle.Size = new System.Drawing.Size(168, 15);
            this.lbBenefitTitle.TabIndex = 5;
            this.lbBenefitTitle.Text = "您购买专业版授权可以：";
            // 
            // imgIcon
            // 
            this.imgIcon.Location = new System.Drawing.Point(112, 16);
            this.imgIcon.Margin = new System.Windows.Forms.Padding(2);
            this.imgIcon.Name = "imgIcon";
            this.imgIcon.Size = new System.Drawing.Size(90, 57);
            this.imgIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.imgIcon.TabIndex = 1;
            this.imgIcon.TabStop = false;
            // 
            // pnlBottom
            // 
            this.pnlBottom.BackColor = System.Drawing.Color.Transparent;
            this.pnlBottom.Controls.Add(this.lbprice);
            this.pnlBottom.Controls.Add(this.btnPurchase);
            this.pnlBottom.Controls.Add(this.btnEvaluate);
            this.pnlBottom.Controls.Add(this.btnRegister);
            this.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlBottom.Location = new System.Drawing.Point(0, 406);
            this.pnlBottom.Name = "pnlBottom";
            this.pnlBottom.Size = new System.Drawing.Size(690, 78);
            this.pnlBottom.TabIndex = 4;
            // 
            // btnRegister
            // 
            this.btnRegister.AutoWidth = false;
            this.btnRegister.BackColor = System.Drawing.Color.Transparent;
            this.btnRegister.ColorStyle = RoundButton.ButtonColorStyle.SolidGreen;
            this.btnRegister.Font = new System.Drawing.Font("微软雅黑", 9F);
            this.btnRegister.HPadding = 30;
            this.btnRegister.ImageSize = new System.Drawing.Size(0, 0);
            this.btnRegister.Location = new System.Drawing.Point(40, 30);
            this.btnRegister.Name = "btnRegister";
            this.btnRegister.Size = new System.Drawing.Size(104, 36);
            this.btnRegister.TabIndex = 0;
            this.btnRegister.TextStr = "请输入购买的授权码";
            // 
            // btnPurchase
            // 
            this.btnPurchase.AutoWidth = false;
            this.btnPurchase.BackColor = System.Drawing.Color.Transparent;
            this.btnPurchase.ColorStyle = RoundButton.ButtonColorStyle.SolidOrange;
            this.btnPurchase.Font = new System.Drawing.Font("微软雅黑", 9F);
            this.btnPurchase.HPadding = 30;
            this.btnPurchase.ImageSize = new System.Drawing.Size(0, 0);
            this.btnPurchase.Location = new System.Drawing.Point(546, 30);
            this.btnPurchase.Name = "btnPurchase";
            this.btnPurchase.Size = new System.Drawing.Size(104, 36);
            this.btnPurchase.TabIndex = 2;
            this.btnPurchase.TextStr = "购买授权";
            // 
            // btnEvaluate
            // 
            this.btnEvaluate.AutoWidth = false;
            this.btnEvaluate.BackColor = System.Drawing.Color.Transparent;
            this.btnEvaluate.ColorStyle = RoundButton.ButtonColorStyle.HollowedBlue;
            this.btnEvaluate.Font = new System.Drawing.Font("微软雅黑", 9F);
            this.btnEvaluate.HPadding = 30;
            this.btnEvaluate.ImageSize = new System.Drawing.Size(0, 0);
            this.btnEvaluate.Location = new System.Drawing.Point(290, 30);
            this.btnEvaluate.Name = "btnEvaluate";
            this.btnEvaluate.Size = new System.Drawing.Size(104, 36);
            this.btnEvaluate.TabIndex = 1;
            this.btnEvaluate.TextStr = "继续评估体验";
            // 
            // lbLimit3
            // 
            this.lbLimit3.HighlightForeColor = System.Drawing.Color.Red;
            this.lbLimit3.Location = new System.Drawing.Point(352, 191);
            this.lbLimit3.Name = "lbLimit3";
            this.lbLimit3.NormalForeColor = System.Drawing.Color.FromArgb(102, 102, 102);
            this.lbLimit3.Size = new System.Drawing.Size(141, 11);
            this.lbLimit3.TabIndex = 33;
            // 
            // lbLimit1
            // 
            this.lbLimit1.AutoSize = true;
            this.lbLimit1.ForeColor = System.Drawing.Color.FromArgb(102, 102, 102);
            this.lbLimit1.HighlightForeColor = System.Drawing.Color.Red;
            this.lbLimit1.Location = new System.Drawing.Point(147, 130);
            this.lbLimit1.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbLimit1.Name = "lbLimit1";
            this.lbLimit1.NormalForeColor = System.Drawing.Color.FromArgb(102, 102, 102);
            this.lbLimit1.Size = new System.Drawing.Size(377, 16);
            this.lbLimit1.TabIndex = 32;
            // 
            // lbLimit2
            // 
            this.lbLimit2.AutoSize = true;
            this.lbLimit2.ForeColor = System.Drawing.Color.FromArgb(102, 102, 102);
            this.lbLimit2.Location = new System.Drawing.Point(147, 160);
            this.lbLimit2.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbLimit2.Name = "lbLimit2";
            this.lbLimit2.Size = new System.Drawing.Size(144, 15);
            this.lbLimit2.TabIndex = 34;
            this.lbLimit2.Text = "输出视频水印，如 [免费测试]";
            // 
            // lbprice
            // 
            this.lbprice.AutoSize = true;
            this.lbprice.Font = new System.Drawing.Font("FontName", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.lbprice.ForeColor = System.Drawing.Color.Red;
            this.lbprice.Location = new System.Drawing.Point(466, 3);
            this.lbprice.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbprice.Name = "lbprice";
            this.lbprice.Size = new System.Drawing.Size(215, 15);
            this.lbprice.TabIndex = 9;
            this.lbprice.Text = "仅需99元，即可让以下限制永久解除";
            this.lbprice.Visible = false;
            // 
            // FormTrialReminder
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96.0f, 96.0f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(690, 484);
            this.Controls.Add(this.pnlContent);
            this.Controls.Add(this.pnlBottom);
            this.HeaderHeight = 32;
            this.Name = "FormTrialReminder";
            this.Padding = new System.Windows.Forms.Padding(0, 32, 0, 0);
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "FormTrialReminder";
            this.pnlContent.ResumeLayout(false);
            this.pnlContent.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)this.imgTick4).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.imgLimit2).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.imgLimit1).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.imgTick3).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.imgTick2).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.imgTick1).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.imgIcon).EndInit();
            this.pnlBottom.ResumeLayout(false);
            this.pnlBottom.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Panel pnlContent;

        private System.Windows.Forms.PictureBox imgTick4;

        private System.Windows.Forms.Label lbBenefit4;

        private System.Windows.Forms.PictureBox imgLimit2;

        private System.Windows.Forms.PictureBox imgLimit1;

        private System.Windows.Forms.Label lbLimitTitle;

        private System.Windows.Forms.Label lbExpired;

        private System.Windows.Forms.PictureBox imgTick3;

        private System.Windows.Forms.PictureBox imgTick2;

        private System.Windows.Forms.PictureBox imgTick1;

        private System.Windows.Forms.Label lbBenefit3;

        private System.Windows.Forms.Label lbBenefit2;

        private System.Windows.Forms.Label lbBenefit1;

        private System.Windows.Forms.Label lbBenefitTitle;

        private System.Windows.Forms.PictureBox imgIcon;

        private System.Windows.Forms.Panel pnlBottom;

        internal virtual RoundButton btnRegister
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return withEventsField_btnRegister;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                // A fresh delegate can still be removed with -= because delegate equality compares
                // target and method, not instance.
                System.EventHandler obj_btnRegister_ClickEventHandler = new System.EventHandler(this.btnRegister_Click);
                // Unhooking from the old button first keeps a replaced button from still firing
                // btnRegister_Click.
                if (withEventsField_btnRegister != null)
                {
                    withEventsField_btnRegister.Click -= obj_btnRegister_ClickEventHandler;
                }

                withEventsField_btnRegister = value;

                // Assigning null simply detaches the handler and leaves the field empty.
                if (withEventsField_btnRegister != null)
                {
                    withEventsField_btnRegister.Click += obj_btnRegister_ClickEventHandler;
                }
            }
        }

        private RoundButton withEventsField_btnRegister;

        internal virtual RoundButton btnPurchase
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return withEventsField_btnPurchase;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                // Same rewiring pattern as btnRegister: detach from the old instance, store the
                // new one, attach to it.
                System.EventHandler obj_btnPurchase_ClickEventHandler = new System.EventHandler(this.btnPurchase_Click);
                if (withEventsField_btnPurchase != null)
                {
                    withEventsField_btnPurchase.Click -= obj_btnPurchase_ClickEventHandler;
                }

                withEventsField_btnPurchase = value;

                if (withEventsField_btnPurchase != null)
                {
                    withEventsField_btnPurchase.Click += obj_btnPurchase_ClickEventHandler;
                }
            }
        }

        private RoundButton withEventsField_btnPurchase;

        internal virtual RoundButton btnEvaluate
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return withEventsField_btnEvaluate;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                // Same rewiring pattern, bound to btnEvaluate_Click, which closes the dialog.
                System.EventHandler obj_btnEvaluate_ClickEventHandler = new System.EventHandler(this.btnEvaluate_Click);
                if (withEventsField_btnEvaluate != null)
                {
                    withEventsField_btnEvaluate.Click -= obj_btnEvaluate_ClickEventHandler;
                }

                withEventsField_btnEvaluate = value;

                if (withEventsField_btnEvaluate != null)
                {
                    withEventsField_btnEvaluate.Click += obj_btnEvaluate_ClickEventHandler;
                }
            }
        }

        private RoundButton withEventsField_btnEvaluate;
        private System.Windows.Forms.Label lbprice;
        internal virtual ucHtmlLabel lbLimit3
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return withEventsField_lbLimit3;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                // No events are wired for this label, so the setter only stores the instance.
                withEventsField_lbLimit3 = value;
            }
        }

        private ucHtmlLabel withEventsField_lbLimit3;
        internal virtual ucHtmlLabel lbLimit1
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return withEventsField_lbLimit1;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                // Only stores the instance; ReLoadOutVideLimit later fills its text through
                // SetTexts.
                withEventsField_lbLimit1 = value;
            }
        }

        private ucHtmlLabel withEventsField_lbLimit1;

        private System.Windows.Forms.Label lbLimit2;

        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Order matters: InitializeComponent must create the controls before ApplySkin and the
        /// language reload touch them, and the language reload ends with ResetButtonSize, which
        /// runs after every button text is in place.
        /// </summary>
        public FormTrialReminder()
        {
            InitializeComponent();
            ApplySkin();
            FormTrialReminder_ReloadLanguage();
        }
#endregion


        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ApplySkin()
        {
            // These fonts replace the 微软雅黑 9F fonts set in InitializeComponent, so the designer
            // fonts never reach the screen.
            this.Font = CommonUtility.Fonts.Font14;
            this.BackColor = System.Drawing.Color.White;
            this.lbBenefitTitle.Font = CommonUtility.Fonts.Font16;
            this.lbExpired.Font = CommonUtility.Fonts.Font16;
            this.lbLimitTitle.Font = CommonUtility.Fonts.Font16;
            this.btnRegister.Font = CommonUtility.Fonts.Font12;
            this.btnPurchase.Font = CommonUtility.Fonts.Font12;
            this.btnEvaluate.Font = CommonUtility.Fonts.Font12;

            // A registered copy shows the pop_activate icon and hides both limit icons; the images
            // below are still assigned, so only Visible keeps them off screen.
            if (CommonUtility.ProjectInfoManger.AppInfo.IsRegister)
            {
                this.imgIcon.Image = CommonUtility.SkinImages.ResMgr.Table.pop_activate;
                this.imgLimit1.Visible = false;
                this.imgLimit2.Visible = false;
            }
            else
            {
                this.imgIcon.Image = CommonUtility.SkinImages.ResMgr.Table.pop_activateNo;
            }

            this.imgLimit1.Image = CommonUtility.SkinImages.ResMgr.Table.pop_invalid;
            this.imgLimit2.Image = CommonUtility.SkinImages.ResMgr.Table.pop_invalid;
            this.imgTick1.Image = CommonUtility.SkinImages.ResMgr.Table.pop_right;
            this.imgTick2.Image = CommonUtility.SkinImages.ResMgr.Table.pop_right;
            this.imgTick3.Image = CommonUtility.SkinImages.ResMgr.Table.pop_right;
            this.imgTick4.Image = CommonUtility.SkinImages.ResMgr.Table.pop_right;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void FormTrialReminder_ReloadLanguage()
        {
            // The registered branch appends two spaces and AppInfo.UserName to the limit title,
            // hides the first two limit lines and disables btnRegister. The other branch
            // explicitly sets both lines visible again.
            if (CommonUtility.ProjectInfoManger.AppInfo.IsRegister)
            {
                this.lbExpired.Text = CommonUtility.LangHelper.GetLang("FormTrialReminder_lbExpired_Registered", this.lbExpired.Text);
                this.lbLimitTitle.Text = System.String.Concat(CommonUtility.LangHelper.GetLang("FormTrialReminder_lbLimitTitle_NotRegister", this.lbLimitTitle.Text), Strings.Space(2), CommonUtility.ProjectInfoManger.AppInfo.UserName);
                this.lbLimit1.Visible = false;
                this.lbLimit2.Visible = false;
                this.btnRegister.Enabled = false;
            }
            else
            {
                this.lbExpired.Text = CommonUtility.LangHelper.GetLang("FormTrialReminder_lbExpired", this.lbExpired.Text);
                this.lbLimitTitle.Text = CommonUtility.LangHelper.GetLang("FormTrialReminder_lbLimitTitle", "您正在使用的非专业版软件将向您展示如下限制：");
                this.lbLimit1.Visible = true;
                this.lbLimit2.Visible = true;
            }

            this.Text = CommonUtility.ProjectInfoManger.AppInfo.ProductName;
            // The button texts get an empty string as the second argument, unlike the labels,
            // which pass their current designer text or a literal.
            this.btnRegister.TextStr = CommonUtility.LangHelper.GetLang("FormTrialReminder_btnRegister", "");
            this.btnPurchase.TextStr = CommonUtility.LangHelper.GetLang("FormTrialReminder_btnPurchase", "");
            this.btnEvaluate.TextStr = CommonUtility.LangHelper.GetLang("FormTrialReminder_btnEvaluate", "");
            this.lbBenefitTitle.Text = CommonUtility.LangHelper.GetLang("FormTrialReminder_lbBenefitTitle", this.lbBenefitTitle.Text);

            this.lbBenefit1.Text = CommonUtility.LangHelper.GetLang("FormTrialReminder_lbLicenseBenefit_1", "复制图片、音乐和素材库");
            this.lbBenefit2.Text = CommonUtility.LangHelper.GetLang("FormTrialReminder_lbLicenseBenefit_2", "简、繁、英字幕");
            this.lbBenefit3.Text = CommonUtility.LangHelper.GetLang("FormTrialReminder_lbLicenseBenefit_3", "视频简、繁、英");
            this.lbBenefit4.Text = CommonUtility.LangHelper.GetLang("FormTrialReminder_lbLicenseBenefit_4", "全程旁白，支持自定义音量");

            // 水印处理
            try
            {
                // Any exception thrown while splitting the watermark text is recorded and then
                // cleared at once through ProjectData, so lbLimit1 keeps whatever it held and the
                // rest of the reload still runs.
                ReLoadOutVideLimit();
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }

            // Concatenating string.Empty leaves the lookup result unchanged.
            this.lbLimit2.Text = System.String.Concat(CommonUtility.LangHelper.GetLang("FormTrialReminder_lbLimit2", this.lbLimit2.Text), string.Empty);

            // Called last so the buttons are resized against their final localized texts.
            this.ResetButtonSize();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ReLoadOutVideLimit()
        {
            // Looks for the markers "{0}" and "#ff0000" in the localized text and splits it into
            // three pieces for the ucHtmlLabel, passing both markers alongside.
            string basestr = CommonUtility.LangHelper.GetLang("FormTrialReminder_lbLimit1_Replace_Italic_Red", this.lbLimit1.Text);
            int first = basestr.IndexOf("{0}");
            int second = basestr.IndexOf("#ff0000");
            // start and end are the smaller and larger of the two positions; if either marker is
            // missing, start becomes -1 and the else branch passes the whole string as a single
            // piece.
            var start = first < second ? first : second;
            var end = first > second ? first : second;

            if (start != -1 && end != -1)
            {
                // Example "ab{0}cd#ff0000ef": first 2, second 7, so the pieces are "ab", the 2
                // characters "cd" between start+3 and end, and everything from index 8 on. The
                // checked arithmetic turns any overflow into an exception, which the caller
                // swallows.
                this.lbLimit1.SetTexts(new[]
                {
                    basestr.Substring(0, start),
                    basestr.Substring(checked(start + 3), checked(end - start - 3)),
                    basestr.Substring(checked(end + 1))
                },
                    new[] { "{0}", "#ff0000" });
            }
            else
            {
                this.lbLimit1.SetTexts(new[] { basestr }, null);
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ReLoadOutVideLimit_NotRegister()
        {
            // As written, this literal contains no "#ff0000", so IndexOf returns -1 and the whole
            // string goes to lbLimit1 as one piece.
            string str = "输出视频文字水印，如<font color=\'red\'>“由VideoConverterPro测试生成”</font>";
            int num = str.IndexOf("#ff0000");
            if (num == -1)
            {
                this.lbLimit1.SetTexts(new[] { str }, null);
                return;
            }
            // When the marker is not the last character, the text splits into the part before it
            // and the part starting one character after its start; otherwise only the leading part
            // is passed.
            if (num < checked(str.Length - 1))
            {
                this.lbLimit1.SetTexts(new[]
                {
                    str.Substring(0, num),
                    str.Substring(checked(num + 1))
                },
                             new[] { "#ff0000" });
            }
            else
            {
                this.lbLimit1.SetTexts(new[] { str.Substring(0, num) }, new[] { "#ff0000" });
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            // Brings the dialog above other windows once it is first shown.
            this.BringToFront();
        }
#pragma warning disable IDE1006 // 命名样式
        private void btnPurchase_Click(object sender, EventArgs e)
#pragma warning restore IDE1006 // 命名样式
        {
            // Drops TopMost so the browser window opened next is not kept underneath this dialog.
            this.TopMost = false;
            // Opening the purchase URL runs on a thread-pool task so the UI thread is not held
            // while it starts; the dialog stays open afterwards.
            Task.Factory.StartNew(new Action(() =>
            {
                CommonUtility.FileManager.OpenWebUrl(CommonUtility.ProjectInfoManger.Urls.Purchase);
            }));

        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void btnEvaluate_Click(object sender, EventArgs e)
        {
            this.DoClose();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void btnRegister_Click(object sender, EventArgs e)
        {
            // Declared outside try so finally can dispose the registration dialog on every path,
            // including the early return after a successful registration.
            FormRegister frmeRegister = null;
            try
            {
                // TopMost is lowered while the modal registration dialog is open so it can sit
                // above this form.
                this.TopMost = false;
                frmeRegister = new FormRegister();
                // Only DialogResult.OK closes this reminder; any other result falls through to set
                // TopMost to true, whatever it was before the click.
                if (frmeRegister.ShowDialog(this) == System.Windows.Forms.DialogResult.OK)
                {
                    this.DoClose();
                    return;
                }
            }
            finally
            {
                if (frmeRegister != null)
                {
                    frmeRegister.Dispose();
                }
            }
            this.TopMost = true;
        }

#pragma warning disable IDE1006 // 命名样式
        private void pnlContent_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
#pragma warning restore IDE1006 // 命名样式
        {
            // Draws a light grey separator between the limit block and the benefit block.
            // Line_Width is used as the y coordinate, 192, which falls between lbLimit3 at 191 and
            // lbBenefitTitle at 217. On the 690 pixel wide panel the line runs from x 40 to x 650.
            const int h_Padding = 40;
            const int Line_Width = 192;

            // The pen is created and disposed on each paint.
            using (var pen = new Pen(Color.FromArgb(229, 234, 237)))
            {
                e.Graphics.DrawLine(pen, pnlContent.ClientRectangle.Left + h_Padding, Line_Width, pnlContent.ClientRectangle.Right - h_Padding, Line_Width);
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ResetButtonSize()
        {
            // Suspending layout lets the three width updates take effect in one layout pass when
            // ResumeLayout runs.
            this.SuspendLayout();
            this.btnPurchase.UpdateWidth(0, 0);
            this.btnRegister.UpdateWidth(0, 0);
            this.btnEvaluate.UpdateWidth(0, 0);
            this.ResumeLayout();
        }

        private static readonly System.Drawing.Pen Pen = new System.Drawing.Pen(System.Drawing.Color.FromArgb(242, 242, 242));

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void TrialWarn(System.Windows.Forms.Form caller)
        {
            FormTrialReminder f;
            var fff = new FormTrialReminder();
            fff.Owner = caller;
            f = fff;

            // Centring on the owner is used only when the owner is visible and not minimized;
            // otherwise the dialog centres on the screen and is made TopMost so it cannot open
            // hidden behind other windows.
            if (f.Owner != null && f.Owner.Visible && f.Owner.WindowState != System.Windows.Forms.FormWindowState.Minimized)
            {
                f.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            }
            else
            {
                f.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
                f.TopMost = true;
            }

            // ShowDialog is called without an owner argument, so the Owner assigned above is the
            // only link to the caller.
            f.ShowDialog();
        }
    }
}
