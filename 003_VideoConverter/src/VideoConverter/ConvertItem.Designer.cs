using VideoConverter.Properties;
using VideoConverter.Controls;
namespace VideoConverter
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    [System.Serializable()]
    public partial class ConvertItem : System.Windows.Forms.UserControl
    {

        //UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
        [System.Diagnostics.DebuggerNonUserCode()]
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

        //Windows Form 디자이너에 필요합니다.
        private System.ComponentModel.IContainer components;

        //참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
        //수정하려면 Windows Form 디자이너를 사용하십시오.  
        //코드 편집기를 사용하여 수정하지 마십시오.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            pnlThumb = new System.Windows.Forms.Panel();
            imgThumb = new System.Windows.Forms.PictureBox();
            btnTrim = new ImageButtonEx();
            btnCrop = new ImageButtonEx();
            btnEffect = new ImageButtonEx();
            pnlEdit = new System.Windows.Forms.Panel();
            btnPlay = new ImageButtonEx();
            pnlSrcInfo = new SubConvertItem();
            pnlDestInfo = new SubConvertItem();
            lbstate = new System.Windows.Forms.Label();
            imgSuccess = new System.Windows.Forms.PictureBox();
            btnConvert = new ImageButton();
            imgGo = new System.Windows.Forms.PictureBox();
            lbpercent = new System.Windows.Forms.Label();
            progressbar = new ucProgressBar();
            pnlThumb.SuspendLayout();
            (( System.ComponentModel.ISupportInitialize)imgThumb).BeginInit();
            btnTrim.BeginInit();
            btnCrop.BeginInit();
            btnEffect.BeginInit();
            pnlEdit.SuspendLayout();
            btnPlay.BeginInit();
            (( System.ComponentModel.ISupportInitialize)imgSuccess).BeginInit();
            btnConvert.BeginInit();
            (( System.ComponentModel.ISupportInitialize)imgGo).BeginInit();
            SuspendLayout();
            // 
            // pnlThumb
            // 
            pnlThumb.BackColor = System.Drawing.Color.Black;
            pnlThumb.Controls.Add(imgThumb);
            pnlThumb.Location = new System.Drawing.Point(6, 6);
            pnlThumb.Name = "pnlThumb";
            pnlThumb.Size = new System.Drawing.Size(130, 90);
            pnlThumb.TabIndex = 0;
            // 
            // imgThumb
            // 
            imgThumb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom;
            imgThumb.Location = new System.Drawing.Point(0, 0);
            imgThumb.Name = "imgThumb";
            imgThumb.Size = new System.Drawing.Size(128, 88);
            imgThumb.TabIndex = 0;
            imgThumb.TabStop = false;
            // 
            // btnTrim
            // 
            btnTrim.Image = Resources.icon_edit_trim;
            btnTrim.ImageActive = Resources.icon_edit_trim;
            btnTrim.ImageHover = Resources.icon_edit_trim;
            btnTrim.Location = new System.Drawing.Point(75, 47);
            btnTrim.Name = "btnTrim";
            btnTrim.Size = new System.Drawing.Size(24, 21);
            btnTrim.StartColorOver = System.Drawing.Color.FromArgb(( int )(( byte )(184)), ( int )(( byte )(180)), ( int )(( byte )(182)));
            btnTrim.StatusImage = Resources.icon_edit_trim;
            btnTrim.TabIndex = 6;
            btnTrim.Text = "Trim";
            btnTrim.TextColor = System.Drawing.Color.FromArgb(( int )(( byte )(49)), ( int )(( byte )(46)), ( int )(( byte )(47)));
            btnTrim.ToolTipped = false;
            // 
            // btnCrop
            // 
            btnCrop.Image = Resources.icon_edit_crop;
            btnCrop.ImageActive = Resources.icon_edit_crop;
            btnCrop.ImageHover = Resources.icon_edit_crop;
            btnCrop.Location = new System.Drawing.Point(53, 47);
            btnCrop.Name = "btnCrop";
            btnCrop.Size = new System.Drawing.Size(24, 21);
            btnCrop.StartColorOver = System.Drawing.Color.FromArgb(( int )(( byte )(184)), ( int )(( byte )(180)), ( int )(( byte )(182)));
            btnCrop.StatusImage = Resources.icon_edit_crop;
            btnCrop.TabIndex = 5;
            btnCrop.Text = "Crop";
            btnCrop.TextColor = System.Drawing.Color.FromArgb(( int )(( byte )(49)), ( int )(( byte )(46)), ( int )(( byte )(47)));
            btnCrop.ToolTipped = false;
            // 
            // btnEffect
            // 
            btnEffect.Image = Resources.icon_edit_effect;
            btnEffect.ImageActive = Resources.icon_edit_effect;
            btnEffect.ImageHover = Resources.icon_edit_effect;
            btnEffect.Location = new System.Drawing.Point(99, 47);
            btnEffect.Name = "btnEffect";
            btnEffect.Size = new System.Drawing.Size(24, 21);
            btnEffect.StartColorOver = System.Drawing.Color.FromArgb(( int )(( byte )(184)), ( int )(( byte )(180)), ( int )(( byte )(182)));
            btnEffect.StatusImage = Resources.icon_edit_effect;
            btnEffect.TabIndex = 7;
            btnEffect.Text = "Effect";
            btnEffect.TextColor = System.Drawing.Color.FromArgb(( int )(( byte )(49)), ( int )(( byte )(46)), ( int )(( byte )(47)));
            btnEffect.ToolTipped = false;
            // 
            // pnlEdit
            // 
            pnlEdit.BackColor = System.Drawing.Color.FromArgb(( int )(( byte )(40)), ( int )(( byte )(37)), ( int )(( byte )(38)));
            pnlEdit.BackgroundImage = Resources.img_01;
            pnlEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            pnlEdit.Controls.Add(btnPlay);
            pnlEdit.Location = new System.Drawing.Point(6, 45);
            pnlEdit.Name = "pnlEdit";
            pnlEdit.Size = new System.Drawing.Size(131, 24);
            pnlEdit.TabIndex = 3;
            // 
            // btnPlay
            // 
            btnPlay.Image = null;
            btnPlay.ImageActive = Resources.img_play_02;
            btnPlay.ImageHover = Resources.img_play_02;
            btnPlay.Location = new System.Drawing.Point(0, 0);
            btnPlay.Name = "btnPlay";
            btnPlay.Size = new System.Drawing.Size(24, 21);
            btnPlay.StartColorOver = System.Drawing.Color.FromArgb(( int )(( byte )(184)), ( int )(( byte )(180)), ( int )(( byte )(182)));
            btnPlay.StatusImage = Resources.img_play_02;
            btnPlay.TabIndex = 3;
            btnPlay.Text = "Play";
            btnPlay.TextColor = System.Drawing.Color.FromArgb(( int )(( byte )(49)), ( int )(( byte )(46)), ( int )(( byte )(47)));
            btnPlay.ToolTipped = false;
            // 
            // pnlSrcInfo
            // 
            pnlSrcInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            pnlSrcInfo.FileInfo = null;
            pnlSrcInfo.Location = new System.Drawing.Point(143, 6);
            pnlSrcInfo.Name = "pnlSrcInfo";
            pnlSrcInfo.Size = new System.Drawing.Size(186, 96);
            pnlSrcInfo.TabIndex = 9;
            // 
            // pnlDestInfo
            // 
            pnlDestInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            pnlDestInfo.Location = new System.Drawing.Point(344, 6);
            pnlDestInfo.Name = "pnlDestInfo";
            pnlDestInfo.Size = new System.Drawing.Size(186, 96);
            pnlDestInfo.TabIndex = 9;
            // 
            // lbstate
            // 
            lbstate.BackColor = System.Drawing.Color.FromArgb(( int )(( byte )(82)), ( int )(( byte )(79)), ( int )(( byte )(79)));
            lbstate.Font = new System.Drawing.Font("Arial", 24f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (( byte )(129)));
            lbstate.Location = new System.Drawing.Point(142, 22);
            lbstate.Name = "lbstate";
            lbstate.Size = new System.Drawing.Size(388, 63);
            lbstate.TabIndex = 12;
            lbstate.Text = "Finished";
            lbstate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // imgSuccess
            // 
            imgSuccess.BackgroundImage = Resources.icon_check;
            imgSuccess.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            imgSuccess.Location = new System.Drawing.Point(291, 39);
            imgSuccess.Name = "imgSuccess";
            imgSuccess.Size = new System.Drawing.Size(43, 47);
            imgSuccess.TabIndex = 13;
            imgSuccess.TabStop = false;
            // 
            // btnConvert
            // 
            btnConvert.Image = Resources.convert_button_start;
            btnConvert.ImageActive = Resources.convert_button_press;
            btnConvert.ImageHover = Resources.convert_button_hover;
            btnConvert.Location = new System.Drawing.Point(536, 39);
            btnConvert.Name = "btnConvert";
            btnConvert.Size = new System.Drawing.Size(43, 47);
            btnConvert.StartColorOver = System.Drawing.Color.FromArgb(( int )(( byte )(184)), ( int )(( byte )(180)), ( int )(( byte )(182)));
            btnConvert.StatusImage = Resources.convert_button_start;
            btnConvert.TabIndex = 14;
            btnConvert.TextColor = System.Drawing.Color.FromArgb(( int )(( byte )(49)), ( int )(( byte )(46)), ( int )(( byte )(47)));
            // 
            // imgGo
            // 
            imgGo.BackColor = System.Drawing.Color.Transparent;
            imgGo.BackgroundImage = Resources.img_arrow;
            imgGo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            imgGo.Location = new System.Drawing.Point(292, 45);
            imgGo.Name = "imgGo";
            imgGo.Size = new System.Drawing.Size(52, 35);
            imgGo.TabIndex = 18;
            imgGo.TabStop = false;
            // 
            // lbpercent
            // 
            lbpercent.AutoSize = true;
            lbpercent.BackColor = System.Drawing.Color.Transparent;
            lbpercent.Font = new System.Drawing.Font("Arial", 14f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (( byte )(129)));
            lbpercent.ForeColor = System.Drawing.Color.FromArgb(( int )(( byte )(214)), ( int )(( byte )(182)), ( int )(( byte )(17)));
            lbpercent.Location = new System.Drawing.Point(227, 49);
            lbpercent.Name = "lbpercent";
            lbpercent.Size = new System.Drawing.Size(37, 20);
            lbpercent.TabIndex = 21;
            lbpercent.Text = "35%";
            lbpercent.Visible = false;
            // 
            // progressbar
            // 
            progressbar.BackColor = System.Drawing.Color.FromArgb(( int )(( byte )(40)), ( int )(( byte )(37)), ( int )(( byte )(38)));
            progressbar.Location = new System.Drawing.Point(338, 45);
            progressbar.ProgressStartColor = System.Drawing.Color.FromArgb(( int )(( byte )(214)), ( int )(( byte )(182)), ( int )(( byte )(17)));
            progressbar.Size = new System.Drawing.Size(190, 35);
            progressbar.TabIndex = 22;
            progressbar.Text = "ucProgressBar1";
            progressbar.Value = 35;
            progressbar.Visible = false;
            // 
            // ConvertItem
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6f, 12f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            BackColor = System.Drawing.Color.FromArgb(( int )(( byte )(95)), ( int )(( byte )(93)), ( int )(( byte )(93)));
            Controls.Add(progressbar);
            Controls.Add(lbpercent);
            Controls.Add(imgGo);
            Controls.Add(btnConvert);
            Controls.Add(imgSuccess);
            Controls.Add(lbstate);
            Controls.Add(pnlDestInfo);
            Controls.Add(pnlSrcInfo);
            Controls.Add(pnlEdit);
            Controls.Add(pnlThumb);
            Name = "ConvertItem";
            Size = new System.Drawing.Size(587, 112);
            pnlThumb.ResumeLayout(false);
            (( System.ComponentModel.ISupportInitialize)imgThumb).EndInit();
            btnTrim.EndInit();
            btnCrop.EndInit();
            btnEffect.EndInit();
            pnlEdit.ResumeLayout(false);
            btnPlay.EndInit();
            (( System.ComponentModel.ISupportInitialize)imgSuccess).EndInit();
            btnConvert.EndInit();
            (( System.ComponentModel.ISupportInitialize)imgGo).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }

        internal virtual System.Windows.Forms.Panel pnlThumb
        {
            get { return AL8atAqGCK; }
            set
            {
                System.EventHandler enterHandler = EditArea_MouseEnter;
                if (AL8atAqGCK != null)
                {
                    AL8atAqGCK.MouseEnter -= enterHandler;
                }
                AL8atAqGCK = value;
                if (AL8atAqGCK != null)
                {
                    AL8atAqGCK.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.PictureBox imgThumb
        {
            get { return GmDax2VtXr; }
            set
            {
                System.EventHandler enterHandler = EditArea_MouseEnter;
                if (GmDax2VtXr != null)
                {
                    GmDax2VtXr.MouseEnter -= enterHandler;
                }
                GmDax2VtXr = value;
                if (GmDax2VtXr != null)
                {
                    GmDax2VtXr.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual ImageButtonEx btnTrim
        {
            get { return XgDadlHh7p; }
            set
            {
                System.EventHandler enterHandler = EditArea_MouseEnter;
                System.EventHandler clickHandler = btnTrim_Click;
                if (XgDadlHh7p != null)
                {
                    XgDadlHh7p.MouseEnter -= enterHandler;
                    XgDadlHh7p.Click -= clickHandler;
                }
                XgDadlHh7p = value;
                if (XgDadlHh7p != null)
                {
                    XgDadlHh7p.MouseEnter += enterHandler;
                    XgDadlHh7p.Click += clickHandler;
                }
            }
        }

        internal virtual ImageButtonEx btnCrop
        {
            get { return GNKabnQRRB; }
            set
            {
                System.EventHandler enterHandler = EditArea_MouseEnter;
                System.EventHandler clickHandler = btnCrop_Click;
                if (GNKabnQRRB != null)
                {
                    GNKabnQRRB.MouseEnter -= enterHandler;
                    GNKabnQRRB.Click -= clickHandler;
                }
                GNKabnQRRB = value;
                if (GNKabnQRRB != null)
                {
                    GNKabnQRRB.MouseEnter += enterHandler;
                    GNKabnQRRB.Click += clickHandler;
                }
            }
        }

        internal virtual ImageButtonEx btnEffect
        {
            get { return xanaW4ZBoB; }
            set
            {
                System.EventHandler enterHandler = EditArea_MouseEnter;
                System.EventHandler clickHandler = btnEffect_Click;
                if (xanaW4ZBoB != null)
                {
                    xanaW4ZBoB.MouseEnter -= enterHandler;
                    xanaW4ZBoB.Click -= clickHandler;
                }
                xanaW4ZBoB = value;
                if (xanaW4ZBoB != null)
                {
                    xanaW4ZBoB.MouseEnter += enterHandler;
                    xanaW4ZBoB.Click += clickHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.Panel pnlEdit
        {
            get { return H0gaveIKP3; }
            set
            {
                System.EventHandler enterHandler = EditArea_MouseEnter;
                if (H0gaveIKP3 != null)
                {
                    H0gaveIKP3.MouseEnter -= enterHandler;
                }
                H0gaveIKP3 = value;
                if (H0gaveIKP3 != null)
                {
                    H0gaveIKP3.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual ImageButtonEx btnPlay
        {
            get { return Ivlay6l715; }
            set
            {
                System.EventHandler enterHandler = EditArea_MouseEnter;
                System.EventHandler clickHandler = btnPlay_Click;
                if (Ivlay6l715 != null)
                {
                    Ivlay6l715.MouseEnter -= enterHandler;
                    Ivlay6l715.Click -= clickHandler;
                }
                Ivlay6l715 = value;
                if (Ivlay6l715 != null)
                {
                    Ivlay6l715.MouseEnter += enterHandler;
                    Ivlay6l715.Click += clickHandler;
                }
            }
        }

        internal virtual SubConvertItem pnlSrcInfo
        {
            get { return r2Mak42lLq; }
            set
            {
                System.EventHandler enterHandler = EditArea_MouseEnter;
                if (r2Mak42lLq != null)
                {
                    r2Mak42lLq.MouseEnter -= enterHandler;
                }
                r2Mak42lLq = value;
                if (r2Mak42lLq != null)
                {
                    r2Mak42lLq.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual SubConvertItem pnlDestInfo
        {
            get { return FF5arfdxNI; }
            set
            {
                System.Windows.Forms.PaintEventHandler paintHandler = pnlDestInfo_Paint;
                System.EventHandler enterHandler = DestArea_MouseEnter;
                if (FF5arfdxNI != null)
                {
                    FF5arfdxNI.Paint -= paintHandler;
                    FF5arfdxNI.MouseEnter -= enterHandler;
                }
                FF5arfdxNI = value;
                if (FF5arfdxNI != null)
                {
                    FF5arfdxNI.Paint += paintHandler;
                    FF5arfdxNI.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lbstate
        {
            get { return rqlaRxaisV; }
            set { rqlaRxaisV = value; }
        }

        internal virtual System.Windows.Forms.PictureBox imgSuccess
        {
            get { return if6aebWfEd; }
            set
            {
                System.EventHandler enterHandler = DestArea_MouseEnter;
                if (if6aebWfEd != null)
                {
                    if6aebWfEd.MouseEnter -= enterHandler;
                }
                if6aebWfEd = value;
                if (if6aebWfEd != null)
                {
                    if6aebWfEd.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual VideoConverter.Controls.ImageButton btnConvert
        {
            get { return o6naps6vQ1; }
            set
            {
                System.EventHandler clickHandler = btnConvert_Click;
                System.EventHandler enterHandler = DestArea_MouseEnter;
                if (o6naps6vQ1 != null)
                {
                    o6naps6vQ1.Click -= clickHandler;
                    o6naps6vQ1.MouseEnter -= enterHandler;
                }
                o6naps6vQ1 = value;
                if (o6naps6vQ1 != null)
                {
                    o6naps6vQ1.Click += clickHandler;
                    o6naps6vQ1.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.PictureBox imgGo
        {
            get { return SG5aSoZmsQ; }
            set
            {
                System.EventHandler enterHandler = EditArea_MouseEnter;
                if (SG5aSoZmsQ != null)
                {
                    SG5aSoZmsQ.MouseEnter -= enterHandler;
                }
                SG5aSoZmsQ = value;
                if (SG5aSoZmsQ != null)
                {
                    SG5aSoZmsQ.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lbpercent
        {
            get { return K2WaA6HgH6; }
            set { K2WaA6HgH6 = value; }
        }

        internal virtual ucProgressBar progressbar
        {
            get { return PrHaE1ovgL; }
            set { PrHaE1ovgL = value; }
        }
    }
}
