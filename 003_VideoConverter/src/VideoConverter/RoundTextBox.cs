/*
 * Presents a single-line text box inside a rounded frame. A borderless inner TextBox sits on a
 * dark rounded fill painted from the inherited OutLine path, and the fill colour matches the inner
 * box's background. Text and ReadOnly pass straight through to the inner box. Once the control
 * loads, size and font changes keep the inner box centred vertically and clear of the rounded
 * ends.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CommonUtility;

namespace VideoConverter
{
    [DesignerGenerated]
    [ToolboxItem(true)]
    public class RoundTextBox : RoundControl
    {
        private IContainer components;

        /// <summary>
        /// Shared by every instance for the grey outline stroke.
        /// </summary>
        private static Pen borderPen;

        internal virtual TextBox Txtstr { get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        [MethodImpl(MethodImplOptions.NoInlining)]
        static RoundTextBox()
        {
            // Created once, before any instance paints.
            borderPen = new Pen(Color.FromArgb(102, 102, 102));
        }

        public bool ReadOnly
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return Txtstr.ReadOnly;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                Txtstr.ReadOnly = value;
            }
        }
        public string Text
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return Txtstr.Text;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                Txtstr.Text = value;
            }
        }
        public TextBox TextBox
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return Txtstr;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public RoundTextBox() : base()
        {
            // Sets designer defaults; the real inner layout waits for OnLoad.
            InitializeComponent();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            Txtstr = new TextBox();
            SuspendLayout();
            Txtstr.BorderStyle = BorderStyle.None;
            Txtstr.Location = new System.Drawing.Point(22, 1);
            Txtstr.Name = "";
            Txtstr.Size = new System.Drawing.Size(100, 14);
            Txtstr.TabIndex = 0;
            AutoScaleDimensions = new SizeF(96f, 96f);
            BackColor = Color.Transparent;
            Controls.Add(Txtstr);
            Name = "";
            Size = new System.Drawing.Size(300, 26);
            ResumeLayout(false);
            PerformLayout();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnLoad(EventArgs e)
        {
            // Handlers are attached here, so size or font changes made before load are only
            // applied by the SetTextBoxLayout call and font copy below.
            base.OnLoad(e);
            Txtstr.BackColor = Color.FromArgb(70, 66, 67);
            // Reasserts the fill colour whenever the read-only state toggles, so the inner box
            // keeps matching the painted background.
            Txtstr.ReadOnlyChanged += Txtstr_ReadOnlyChanged;
            SetTextBoxLayout();
            SizeChanged += RoundTextBox_SizeChanged;
            Txtstr.Font = Font;
            FontChanged += RoundTextBox_FontChanged;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics graphics = e.Graphics;
            GraphicsContainer gcontainer = graphics.BeginContainer();
            try
            {
                graphics.SmoothingMode = SmoothingMode.AntiAlias;
                // Filling the OutLine region with the same colour as Txtstr makes the borderless
                // text box blend into the rounded shape.
                Region region = new Region(OutLine);
                try
                {
                    graphics.FillRegion(new SolidBrush(Color.FromArgb(70, 66, 67)), region);
                }
                finally
                {
                    if (region != null)
                    {
                        ((IDisposable)region).Dispose();
                    }
                }
                graphics.DrawPath(borderPen, OutLine);
            }
            finally
            {
                // Restores the caller's graphics state, so the disabled mask below is drawn
                // without the antialiasing set above.
                graphics.EndContainer(gcontainer);
            }
            // The mask covers the whole client rectangle, including the inner text box area,
            // whenever the control is disabled.
            if (!Enabled)
            {
                graphics.FillRectangle(ShowDisableMask.DisabledMaskBrush, ClientRectangle);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            // Repaints because OutLine follows the control's size.
            Invalidate();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected virtual void SetTextBoxLayout()
        {
            SuspendLayout();
            // Leaves half the height on each side for the rounded ends. For example, at 300x26
            // with a 14-high box: Left = 14, Width = 300 - 26 - 2 = 272, Top = (26 - 14) / 2 + 1 =
            // 7.
            Txtstr.Left = checked(Height / 2 + 1);
            Txtstr.Width = checked(Width - Height - 2);
            Txtstr.Top = checked((Height - Txtstr.Height) / 2 + 1);
            ResumeLayout();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Txtstr_ReadOnlyChanged(object sender, EventArgs e)
        {
            Txtstr.BackColor = Color.FromArgb(70, 66, 67);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void RoundTextBox_SizeChanged(object sender, EventArgs e)
        {
            SetTextBoxLayout();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void RoundTextBox_FontChanged(object sender, EventArgs e)
        {
            // Keeps the inner box's font in step with the control's own Font after load.
            Txtstr.Font = Font;
        }
    }
}
