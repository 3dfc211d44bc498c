/*
 * Hosts the designer-created ComboBoxEx1 inside a RoundControl: it paints a filled rounded outline
 * behind the combo box and keeps the box placed within it. OnLoad subscribes to the combo box's
 * focus, mouse, dropdown and selection events, and each handler invalidates so OnPaint redraws the
 * border from the current state. The hasFocus flag is written by the focus handlers and read by
 * OnPaint together with MouseInRegion and ComboBoxEx1.MouseIsOn. LayoutComboBox runs once at load
 * and again on every SizeChanged.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace VideoConverter
{
    public partial class RoundDropDownList : RoundControl
    {
        /// <summary>
        /// These pens are static, so every instance shares them and they are created only once.
        /// </summary>
        static RoundDropDownList()
        {
            hoverBorderPen = new Pen(Color.FromArgb(63, 58, 59));
            normalBorderPen = new Pen(Color.FromArgb(63, 58, 59));
        }
        public RoundDropDownList() { InitializeComponent(); }

        private static Pen hoverBorderPen;

        private static Pen normalBorderPen;
        /// <summary>
        /// OnPaint reads this flag, along with the mouse state, to choose the highlighted branch.
        /// </summary>
        private bool hasFocus;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // LayoutComboBox is called before SizeChanged is hooked, so the first layout does not
            // wait for a resize.
            ComboBoxEx1.GotFocus += ComboBoxEx1_GotFocus;
            ComboBoxEx1.LostFocus += ComboBoxEx1_LostFocus;

            ComboBoxEx1.DropDownClosed += ComboBoxEx1_DropDownClosed;
            ComboBoxEx1.MouseEnter += ComboBoxEx1_MouseEnter;
            ComboBoxEx1.MouseLeave += ComboBoxEx1_MouseLeave;
            ComboBoxEx1.SelectedIndexChanged += ComboBoxEx1_SelectedIndexChanged;
            LayoutComboBox();
            this.SizeChanged += RoundDropDownList_SizeChanged;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // When OutLine is null, only the base painting happens.
            if (OutLine == null)
                return;

            Graphics g = e.Graphics;
            // The container scopes the SmoothingMode change, and the finally block restores it
            // even on the early return below.
            GraphicsContainer cont = g.BeginContainer();

            try
            {
                g.SmoothingMode = SmoothingMode.AntiAlias;
                using (var r = new Region(OutLine))
                {
                    g.FillRegion(new SolidBrush(Color.FromArgb(63, 58, 59)), r);
                }
                // In this branch the method returns right after the border, so neither the
                // disabled mask nor the design-mode frame is drawn.
                if (MouseInRegion || hasFocus || ComboBoxEx1.MouseIsOn)
                {
                    g.DrawPath(HasBorder ? hoverBorderPen : Pens.White, OutLine);
                    return;
                }
                else
                {
                    g.DrawPath(HasBorder ? normalBorderPen : Pens.White, OutLine);
                }
                if (!Enabled)
                    g.FillRectangle(CommonUtility.ShowDisableMask.DisabledMaskBrush, ClientRectangle);
            }
            finally
            {
                g.EndContainer(cont);
            }

            if (DesignMode)
            {
                //Create dashed-pen
                var p = new Pen(Color.Black);
                p.DashStyle = DashStyle.Dot;

                try
                {
                    checked
                    {
                        // Using Width - 1 and Height - 1 keeps the one-pixel dotted frame inside
                        // the client area.
                        e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1);
                    }
                }
                finally
                {
                    if (p != null)
                        p.Dispose();
                }
            }
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            Invalidate();
        }

        private void LayoutComboBox()
        {
            SuspendLayout();
            int clientMargin = 2;

            checked
            {
                // With the default 200x28 size and a 22-pixel combo box, Top is round(6 / 2.0) = 3
                // and Left is round(14 + 1 - 2) = 13.
                ComboBoxEx1.Top = (int)Math.Round((Height - ComboBoxEx1.Height) / 2.0d);
                ComboBoxEx1.Left = (int)Math.Round(Height / 2.0d + 1 - clientMargin);

                // For 200x28 this gives 200 - 28 - 2 + 4 = 174. A zero or negative result leaves
                // the previous widths unchanged, and the checked block throws on overflow.
                int dropDownWidth = Width - Height - 2 + clientMargin * 2;

                if (dropDownWidth > 0)
                {
                    ComboBoxEx1.Width = dropDownWidth;
                    ComboBoxEx1.DropDownWidth = dropDownWidth;
                }

                ResumeLayout();
            }
        }

        private void ComboBoxEx1_GotFocus(object sender, EventArgs e)
        {
            hasFocus = true;
            Invalidate();
        }

        private void ComboBoxEx1_LostFocus(object sender, EventArgs e)
        {
            hasFocus = false;
            Invalidate();
        }

        private void ComboBoxEx1_DropDownClosed(object sender, EventArgs e)
        {
            Invalidate();
        }

        private void ComboBoxEx1_MouseEnter(object sender, EventArgs e)
        {
            Invalidate();
        }

        private void ComboBoxEx1_MouseLeave(object sender, EventArgs e)
        {
            Invalidate();
        }

        private void ComboBoxEx1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The combo box is repainted along with this control, so its owner-drawn face shows
            // the new selection.
            ComboBoxEx1.Invalidate();
            Invalidate();
        }

        private void RoundDropDownList_SizeChanged(object sender, EventArgs e)
        {
            LayoutComboBox();
        }
    }
}
