/*
 * Draws an on/off switch from bitmap resources and toggles it with a left click. Setting IsOn
 * repaints the control and raises IsOnChanged. Hovering swaps the knob image and repaints only the
 * knob area. The labels come from LangHelper and are refreshed whenever its LanguageChanged event
 * fires. UpdateWidth then sizes the control to fit the longer label, never below 60 pixels. The
 * handler is added in the constructor and removed again in Dispose.
 */
using CommonUtility;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace VideoConverter
{
    [DesignerGenerated()]
    [DefaultEvent("IsOnChanged")]
    public class ucSwitch : UserControl
    {

        // UserControl 會覆寫處置方法來清除元件清單。
        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // LanguageChanged is reached through the type name, so it holds this handler until
                // the handler is removed here; otherwise a language change would still call
                // UpdateLanguage on a disposed control.
                if (disposing)
                    LangHelper.LanguageChanged -= UpdateLanguage;
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // 為元件設計工具的必要項
        // 注意: 以下為元件設計工具所需的程序
        // 可以使用 [元件設計工具] 進行修改。
        // 請勿使用程式碼編輯器進行修改。
        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            SuspendLayout();
            AutoScaleDimensions = new SizeF(96.0f, 96.0f);
            AutoScaleMode = AutoScaleMode.Dpi;
            Name = "ucSwitch";
            Size = new Size(60, 20);
            ResumeLayout(false);
        }

        public event EventHandler IsOnChanged;

        public bool IsOn
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return m_IsOn;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // Assigning the current value does nothing and raises no event. Code that sets
                // IsOn also raises IsOnChanged, just as a click does.
                if (m_IsOn != value)
                {
                    m_IsOn = value;
                    // The whole control is repainted because the background image, the knob
                    // position and the label all depend on IsOn.
                    Invalidate();
                    // The field is updated before handlers run, so they read the new value.
                    var ev = IsOnChanged;
                    if (ev != null)
                        ev(this, EventArgs.Empty);
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool get_btnleftdown()
        {
            return m_btnleftdown;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void set_btnleftdown(bool value)
        {
            if (m_btnleftdown != value)
            {
                m_btnleftdown = value;
                // Only the knob area changes with this flag, so only that rectangle is repainted.
                Invalidate(btnRect());
            }
        }

        private static readonly int DefaultWidth;
        private static readonly Size ImgSize;
        /// <summary>
        /// Filled by UpdateLanguage and painted by OnPaint; both labels stay null until
        /// UpdateLanguage runs.
        /// </summary>
        private string TrueText;
        private string FalseText;
        private bool m_IsOn;
        private bool m_btnleftdown;

        [MethodImpl(MethodImplOptions.NoInlining)]
        static ucSwitch()
        {
            DefaultWidth = 60;
            ImgSize = new Size(20, 20);
        }

        private IContainer components;
        public ucSwitch()
        {
            InitializeComponent();
            Cursor = Cursors.Hand;
            LangHelper.LanguageChanged += UpdateLanguage;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private Rectangle btnRect()
        {
            // The knob is a 20x20 square at the left edge when off and at the right edge when on.
            // For example, a width of 60 puts it at x = 40.
            int btnx;
            if (!IsOn)
                btnx = 0;
            else
                btnx = Width - ImgSize.Width;
            int btny = 0;
            return new Rectangle(btnx, btny, ImgSize.Width, ImgSize.Height);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private Rectangle TextRect()
        {
            // The label area is kept clear of the knob. With Width 60 and Height 20, the on state
            // gives (10,0,30,20) and the off state gives (20,0,30,20).
            int pading = 20;

            Rectangle rect;
            if (IsOn)
                rect = new Rectangle(Height / 2, 0, Width - Height / 2 - pading, Height);
            else
                rect = new Rectangle(pading, 0, Width - pading - Height / 2, Height);
            return rect;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Labels are skipped in the designer, so the designer draws null text at the default
            // size.
            if (!DesignMode)
                UpdateLanguage();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Button == MouseButtons.Left)
                IsOn = !IsOn;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            set_btnleftdown(true);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            set_btnleftdown(false);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Image img;
            if (!IsOn)
                img = My.Resources.Resources.no2;
            else
                img = My.Resources.Resources.ok2;

            // At the default width the image is stretched over the whole control. Any other width
            // uses three slices: Height-square end caps cut from the image's square ends, and a
            // stretched middle. For example, Width 100 and Height 20 give caps at 0–20 and 80–100
            // and a 60-pixel middle.
            if (Width == DefaultWidth)
            {
                e.Graphics.DrawImage(img, ClientRectangle);
            }
            else
            {
                e.Graphics.DrawImage(img, new Rectangle(0, 0, Height, Height), new Rectangle(0, 0, img.Height, img.Height), GraphicsUnit.Pixel);
                e.Graphics.DrawImage(img, new Rectangle(Height, 0, Width - Height * 2, Height), new Rectangle(img.Height, 0, img.Width - img.Height * 2, img.Height), GraphicsUnit.Pixel);
                e.Graphics.DrawImage(img, new Rectangle(Width - Height, 0, Height, Height), new Rectangle(img.Width - img.Height, 0, img.Height, img.Height), GraphicsUnit.Pixel);
            }

            // Set true on mouse enter and false on mouse leave.
            if (get_btnleftdown())
            {
                Image backimg = My.Resources.Resources.backdown2;
                e.Graphics.DrawImage(backimg, btnRect());
            }
            else
            {
                Image backimg = My.Resources.Resources.back2;
                e.Graphics.DrawImage(backimg, btnRect());
            }

            string text;
            if (IsOn)
                text = TrueText;
            else
                text = FalseText;
            e.Graphics.DrawString(text, Fonts.Font12, Brushes.White, (RectangleF)TextRect(), StrFormat.BothCentered);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void UpdateLanguage()
        {
            // Both labels are upper-cased, with "OFF" and "ON" as fallbacks. The width is
            // recomputed because the label lengths change.
            FalseText = LangHelper.GetLang("VIDEODETAILOFF", "OFF").ToUpper();
            TrueText = LangHelper.GetLang("VIDEODETAILON", "ON").ToUpper();
            UpdateWidth();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void UpdateWidth()
        {
            Size txtsize;
            int width1;
            // Half the height, the 20-pixel knob and the truncated font height are added to the
            // wider of the two measured labels. For example, a 30-pixel label, Height 20 and a
            // font height of 16 give 30+10+20+16 = 76.
            int img1 = Height / 2;
            int w = 0;
            // CreateGraphics needs a window handle and creates one if the control has none yet.
            // The Graphics is disposed in the finally block.
            var gr = this.CreateGraphics();
            try
            {
                var size = gr.MeasureString(TrueText, Fonts.Font12, 1000, StrFormat.BothCentered).ToSize();
                int w1 = size.Width;
                size = gr.MeasureString(FalseText, Fonts.Font12, 1000, StrFormat.BothCentered).ToSize();
                int w2 = size.Width;
                int maxw;
                if (w1 > w2)
                    maxw = w1;
                else
                    maxw = w2;
                w = maxw;
            }
            finally
            {
                if (gr is object)
                    gr.Dispose();
            }

            txtsize = ImgSize;
            w = w + img1 + txtsize.Width + (int)Math.Round(Conversion.Fix(Fonts.Font12.GetHeight()));
            // 60 is the minimum width, which is also the width at which OnPaint stretches the
            // image instead of slicing it.
            if (w < DefaultWidth)
            {
                width1 = DefaultWidth;
            }
            else
            {
                width1 = w;
            }

            Width = width1;
            Invalidate();
        }
    }
}
