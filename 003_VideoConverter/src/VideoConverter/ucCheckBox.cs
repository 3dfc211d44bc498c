/*
 * A check box control that paints itself: one of three images sits at the left, vertically
 * centred, and a single line of text follows it. A click flips Checked, and its setter repaints
 * the control and raises CheckedChanged. Mouse enter and leave set a hover flag and repaint.
 * OnPaint picks the image by checking the checked state first and hover second. Default images and
 * the font come from shared application resources at construction. With AutoSize on and a handle
 * created, changing the text recomputes the width through UpdateWidth.
 */
namespace VideoConverter
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.Runtime.CompilerServices;
    using System.Threading;
    using System.Windows.Forms;

    /// <summary>
    /// DefaultEvent makes a designer double-click wire up CheckedChanged rather than Load.
    /// </summary>
    [DefaultEvent("CheckedChanged"), DesignerGenerated()]
    public class ucCheckBox : UserControl
    {
        private IContainer components;
        [AccessedThroughProperty("ToolTip1")]
        private ToolTip _ToolTip1;
        /// <summary>
        /// Holds the CheckedChanged subscribers and stays null while none are attached; the add and
        /// remove accessors update it without a lock.
        /// </summary>
        private EventHandler CheckedChangedEvent;
        /// <summary>
        /// All instances share this size, set to 16x16 by the static constructor; it places the
        /// image and offsets the text.
        /// </summary>
        private static Size CBsize;
        private static int SpacerX;
        /// <summary>
        /// Drawing and measuring use the same format: no wrapping, no clipping, text centred
        /// vertically in its rectangle.
        /// </summary>
        private static StringFormat sf;
        private bool _Checked;
        private string _TextStr;
        private string _TooltipText;
        /// <summary>
        /// Changes the image only while unchecked, because OnPaint tests Checked first.
        /// </summary>
        private bool IsMouseOver;
        private Image _ImageNormal;
        private Image _ImageHover;
        private Image _ImageDown;
        private bool _UseVisualStyleBackColor;

        [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // The components container holds the tooltip, so disposing it releases the
                // tooltip; the finally block still runs base.Dispose if that throws.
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

        /// <summary>
        /// Sets DPI scaling from a 96-dpi base, a transparent background and a default size of
        /// 200x16.
        /// </summary>
        [DebuggerStepThrough(), MethodImpl(MethodImplOptions.NoInlining)]
        private void InitializeComponent()
        {
            this.components = new Container();
            this.ToolTip1 = new ToolTip(this.components);
            this.SuspendLayout();
            this.AutoScaleDimensions = new SizeF(96f, 96f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.BackColor = Color.Transparent;
            this.Name = "ucCheckBox";
            this.Size = new Size(200, 16);
            this.ResumeLayout(false);
        }

        internal virtual ToolTip ToolTip1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._ToolTip1;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._ToolTip1 = value;
            }
        }

        public event EventHandler CheckedChanged
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            add
            {
                // A compare-and-swap loop combines the handler with a snapshot and publishes the
                // result only if the field still equals that snapshot; otherwise it retries with
                // the newer list, so concurrent subscriptions are not lost.
                EventHandler current = this.CheckedChangedEvent;
                EventHandler previous;
                do
                {
                    previous = current;
                    EventHandler combined = (EventHandler)Delegate.Combine(previous, value);
                    current = Interlocked.CompareExchange<EventHandler>(ref this.CheckedChangedEvent, combined, previous);
                }
                while (current != previous);
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            remove
            {
                // Follows the same retry pattern; removing a handler that is not attached leaves
                // the list unchanged, and the loop ends on its first pass.
                EventHandler current = this.CheckedChangedEvent;
                EventHandler previous;
                do
                {
                    previous = current;
                    EventHandler remaining = (EventHandler)Delegate.Remove(previous, value);
                    current = Interlocked.CompareExchange<EventHandler>(ref this.CheckedChangedEvent, remaining, previous);
                }
                while (current != previous);
            }
        }

        public Image ImageNormal
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._ImageNormal;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this._ImageNormal = value;
            }
        }

        public Image ImageHover
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._ImageHover;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this._ImageHover = value;
            }
        }
        public Image ImageDown
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._ImageDown;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this._ImageDown = value;
            }
        }

        public bool Checked
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._Checked;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // Assigning the current value does nothing: there is no repaint and no event.
                if (value != this._Checked)
                {
                    this._Checked = value;
                    this.Invalidate();
                    // A local copy keeps a concurrent unsubscribe from nulling the delegate
                    // between the null check and the call.
                    EventHandler handler = this.CheckedChangedEvent;
                    if (handler != null)
                    {
                        handler(this, EventArgs.Empty);
                    }
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Always), Browsable(true)]
        public string TextStr
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._TextStr;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // The comparison is case-sensitive, and Visual Basic string comparison treats null
                // and an empty string as equal, so switching between them causes no update.
                if (Operators.CompareString(this._TextStr, value, false) != 0)
                {
                    this._TextStr = value;
                    // Before the handle exists, the text is only stored: it shows at the first
                    // paint, but this class does not resize the control for it later.
                    if (this.IsHandleCreated)
                    {
                        // UpdateWidth calls CreateGraphics, which is one reason this runs only
                        // after the handle check.
                        if (this.AutoSize)
                        {
                            this.UpdateWidth();
                        }
                        this.Invalidate();
                    }
                }
            }
        }

        public string TooltipText
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._TooltipText;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                if (Operators.CompareString(this._TooltipText, value, false) != 0)
                {
                    this._TooltipText = value;
                    this.ToolTip1.SetToolTip(this, this.TooltipText);
                }
            }
        }

        public bool UseVisualStyleBackColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._UseVisualStyleBackColor;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this._UseVisualStyleBackColor = value;
            }
        }
        /// <summary>
        /// Runs once, before the first instance, so the constructor and painting can rely on these
        /// shared values.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        static ucCheckBox()
        {
            SpacerX = 8;
            StringFormat format = new StringFormat((StringFormatFlags.NoWrap | StringFormatFlags.NoClip));
            format.LineAlignment = StringAlignment.Center;
            sf = format;
            CBsize = new Size(0x10, 0x10);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public ucCheckBox()
        {
            this._TextStr = "";
            this._TooltipText = "";
            this.InitializeComponent();
            // The control draws everything itself in OnPaint, double-buffered to avoid flicker;
            // UpdateStyles applies the new styles to the window.
            base.SetStyle((ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer), true);
            // It runs after InitializeComponent; every image slot is still null here, so all three
            // defaults are assigned.
            this.SetImageList();
            this.UpdateStyles();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetImageList()
        {
            this.Font = CommonUtility.Fonts.Font12;
            this.Cursor = Cursors.Hand;
            // Each default fills only an empty slot, so images set earlier are kept.
            if (this.ImageNormal == null)
            {
                this.ImageNormal = (Image)CommonUtility.AppRes.Resource4.Image_CheckBoxNormal;
            }
            if (this.ImageHover == null)
            {
                this.ImageHover = (Image)CommonUtility.AppRes.Resource4.Image_CheckBoxHover;
            }
            if (this.ImageDown == null)
            {
                this.ImageDown = (Image)CommonUtility.AppRes.Resource4.Image_CheckBoxSelect;
            }
        }

        /// <summary>
        /// Returns a 16x16 box at the left edge, vertically centred. For client height 25 the
        /// offset is Math.Round(4.5), which rounds to even and gives 4. A height below 16 gives a
        /// negative offset.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private Rectangle CheckBoxRect()
        {
            int a;
            int b;
            Rectangle e;
            Rectangle ClientRectangle;
            ClientRectangle = this.ClientRectangle;
            a = ClientRectangle.Left;
            ClientRectangle = this.ClientRectangle;
            b = ClientRectangle.Top;
            e = this.ClientRectangle;
            return new Rectangle(a, checked((int)Math.Round(b + ((e.Height - CBsize.Height) / 2d))), CBsize.Width, CBsize.Height);
        }

        /// <summary>
        /// Text starts after the box plus the spacer and runs to the control's width at full client
        /// height, so the centred line alignment centres it vertically. For example, Width 200
        /// gives x = 0+16+8 = 24 and width 176.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private Rectangle TextRect()
        {
            int a;
            int b;
            Rectangle ClientRectangle;
            ClientRectangle = this.ClientRectangle;
            a = checked((ClientRectangle.Left + CBsize.Width) + SpacerX);
            ClientRectangle = this.ClientRectangle;
            b = ClientRectangle.Top;
            ClientRectangle = this.ClientRectangle;
            return new Rectangle(a, b, checked(this.Width - a), ClientRectangle.Height);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnClick(EventArgs e)
        {
            // Toggling through the property raises CheckedChanged; base.OnClick runs afterwards,
            // so Click handlers already see the new state.
            this.Checked = !this.Checked;
            base.OnClick(e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            this.IsMouseOver = true;
            this.Invalidate();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            this.IsMouseOver = false;
            this.Invalidate();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetImages(Image imgNormal, Image imgHover, Image imgDown)
        {
            this.ImageNormal = imgNormal;
            this.ImageHover = imgHover;
            this.ImageDown = imgDown;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnPaint(PaintEventArgs e)
        {
            // Priority: checked shows ImageDown even under the mouse, then hover shows ImageHover,
            // otherwise ImageNormal.
            base.OnPaint(e);
            Image image;
            if (this.Checked)
            {
                image = this.ImageDown;
            }
            else if (this.IsMouseOver)
            {
                image = this.ImageHover;
            }
            else
            {
                image = this.ImageNormal;
            }
            Rectangle rectangle3 = this.CheckBoxRect();
            e.Graphics.DrawImage(image, rectangle3);
            // A brush in the current ForeColor is created for each paint and disposed after the
            // text is drawn.
            if (!string.IsNullOrEmpty(this.TextStr))
            {
                using (Brush brush2 = new SolidBrush(this.ForeColor))
                {
                    e.Graphics.DrawString(this.TextStr, this.Font, brush2, (RectangleF)this.TextRect(), sf);
                }
            }
            // The mask is drawn last, so it covers both the image and the text when the control is
            // disabled.
            if (!this.Enabled)
            {
                e.Graphics.FillRectangle(CommonUtility.ShowDisableMask.DisabledMaskBrush, this.ClientRectangle);
            }
        }

        /// <summary>
        /// Width is 16 + 4 + the measured text width + the rounded font height, with the layout
        /// width capped at 10000. For example, text measuring 60.7 wide truncates to 60 through
        /// ToSize, and a font height of 16.2 rounds to 16, giving 20+60+16 = 96.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void UpdateWidth()
        {
            int width = checked(CBsize.Width + 4);
            using (Graphics graphics = this.CreateGraphics())
            {
                SizeF ef = graphics.MeasureString(this.TextStr, this.Font, 0x2710, sf);
                Size TextSize = ef.ToSize();
                width = checked((width + TextSize.Width) + ((int)Math.Round((double)this.Font.GetHeight())));
            }
            // Setting Width resizes the control, and Invalidate repaints the text area at the new
            // size.
            this.Width = width;
            this.Invalidate();
        }
    }
}
