/*
 * A WinForms panel that paints its own background and border. When CornerRadius is not empty,
 * OnPaint fills and outlines a rounded rectangle through the DrawRoundRectangle extension.
 * Otherwise it draws straight border lines only on the sides chosen in BorderSides. The appearance
 * setters only store values and do not repaint; OnPaint reads them on each paint, and ResizeRedraw
 * makes every resize trigger one. ExStyleTransparent is read by CreateParams when the window is
 * created and by WndProc on each message, while NoScrollToControl, CursorDefault and PerformClick
 * adjust the base panel's scrolling, cursor and click behavior.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using Framework.Extension;
using CommonUtility;

namespace VideoConverter.Controls
{
    public class PanelEx : System.Windows.Forms.Panel
    {
        /// <summary>
        /// Kept apart from base.BackColor: the new BackColor property reads and writes only this
        /// field, and OnPaint either copies it to the base value or uses it to fill the rounded
        /// shape.
        /// </summary>
        private Color backColor;
        private Color borderColor;
        /// <summary>
        /// Defaults to None, so no straight border is drawn until sides are chosen; the rounded
        /// path ignores it.
        /// </summary>
        private AnchorStyles borderSides;
        /// <summary>
        /// Zero or negative values give a 1-pixel pen in OnPaint.
        /// </summary>
        private int borderThickness;
        private ArcRadiusF cornerRadius;
        private Cursor cursorDefault;
        private bool exStyleTransparent;
        private bool noScrollToControl;
        /// <summary>
        /// Hides Control.BackColor, so setting it does not invalidate the panel; a new value only
        /// shows at the next OnPaint.
        /// </summary>
        [DefaultValue(typeof(Color), "Transparent")]
        [Category("Appearance")]
        [Bindable(true)]
        public new Color BackColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return backColor;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                backColor = value;
            }
        }
        [DefaultValue(typeof(Color), "")]
        [Category("Appearance")]
        [Bindable(true)]
        public Color BorderColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return borderColor;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                borderColor = value;
            }
        }
        public AnchorStyles BorderSides
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return borderSides;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                borderSides = value;
            }
        }
        [DefaultValue(0)]
        [Category("Appearance")]
        [Bindable(true)]
        public int BorderThickness
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return borderThickness;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                borderThickness = value;
            }
        }
        [Bindable(true)]
        [DefaultValue(typeof(ArcRadiusF), "0,0,0,0")]
        [Category("Appearance")]
        public ArcRadiusF CornerRadius
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return cornerRadius;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                cornerRadius = value;
            }
        }
        protected override CreateParams CreateParams
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                CreateParams createParams = base.CreateParams;
                // These style bits are always added; the extended bit below is added only at run
                // time and only when ExStyleTransparent is set. CreateParams is read when the
                // window handle is created, so changing ExStyleTransparent later leaves an
                // existing window as it was.
                createParams.Style |= 0x6000000;
                if (!base.DesignMode)
                {
                    createParams.ExStyle |= ExStyleTransparent ? 0x20 : 0;
                }
                return createParams;
            }
        }
        public Cursor CursorDefault
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return cursorDefault;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                cursorDefault = value;
            }
        }
        protected override Cursor DefaultCursor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Falls back to the base default cursor when CursorDefault is null.
                object obj = CursorDefault;
                if (obj == null)
                {
                    obj = base.DefaultCursor;
                }
                return (Cursor)obj;
            }
        }
        public bool ExStyleTransparent
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return exStyleTransparent;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                exStyleTransparent = value;
            }
        }
        [DefaultValue(false)]
        [Category("Behavior")]
        public bool NoScrollToControl
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return noScrollToControl;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                noScrollToControl = value;
            }
        }
        protected override bool ShowFocusCues
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Focus cues are never drawn for this panel.
                return false;
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public PanelEx()
        {
            base.BackColor = Color.Transparent;
            InitializeComponent();
            Font = CommonUtility.Fonts.Font12;
            // Borders are placed from the client size, so the whole control is repainted on every
            // resize rather than only the newly exposed area.
            base.ResizeRedraw = true;
            DoubleBuffered = true;
            base.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            base.SetStyle(ControlStyles.Opaque, false);
        }
        /// <summary>
        /// Runs once from the constructor. Layout is suspended while the defaults are set and
        /// resumed without a layout pass, and the BackColor assigned here is the hidden field,
        /// which matches its Transparent DefaultValue.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InitializeComponent()
        {
            base.SuspendLayout();
            BackgroundImageLayout = ImageLayout.Center;
            BackColor = Color.Transparent;
            ForeColor = Color.Transparent;
            Margin = new Padding(0);
            base.ResumeLayout(false);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnPaint(PaintEventArgs e)
        {
            ArcRadiusF cornerRadius = CornerRadius;
            // With rounded corners the base color is cleared and the fill is drawn by
            // DrawRoundRectangle below. With square corners the stored BackColor is copied to the
            // base, so normal background painting uses it.
            base.BackColor = ((!cornerRadius.IsEmpty) ? Color.Empty : BackColor);
            Rectangle clientRectangle = base.ClientRectangle;
            Graphics graphics = e.Graphics;
            ArcRadiusF cornerRadius2 = CornerRadius;
            if (!cornerRadius2.IsEmpty)
            {
                graphics.SmoothingMode = SmoothingMode.AntiAlias;
                // Width is BorderThickness when positive, else 1: a thickness of 0 gives 1 and a
                // thickness of 3 gives 3.
                Pen pen = new Pen(BorderColor, ((float)BorderThickness > 0f) ? ((float)BorderThickness) : 1f);
                try
                {
                    SolidBrush solidBrush = new SolidBrush(BackColor);
                    try
                    {
                        // The background is filled whenever BackColor is not Color.Empty, and the
                        // outline is drawn whenever BorderColor is not Color.Empty; BorderSides
                        // plays no part in this branch.
                        RoundRectangleArgs args = new RoundRectangleArgs
                        {
                            Rectangle = (RectangleF)clientRectangle,
                            CornerRadius = CornerRadius,
                            DrawBackground = !solidBrush.Color.IsEmpty,
                            BackgroundBrush = solidBrush,
                            DrawBorder = !pen.Color.IsEmpty,
                            BorderPen = pen,
                            ScaleX = 0f,
                            ScaleY = 1f
                        };
                        graphics.DrawRoundRectangle(args);
                    }
                    finally
                    {
                        if (solidBrush != null)
                        {
                            solidBrush.Dispose();
                        }
                    }
                }
                finally
                {
                    if (pen != null)
                    {
                        pen.Dispose();
                    }
                }
            }
            else
            {
                Color borderColor = BorderColor;
                // Nothing is drawn when there is no border color or no side is selected.
                if (!borderColor.IsEmpty && BorderSides != AnchorStyles.None)
                {
                    graphics.SmoothingMode = SmoothingMode.AntiAlias;
                    Pen pen2 = new Pen(BorderColor, (BorderThickness <= 0) ? 1f : ((float)BorderThickness));
                    try
                    {
                        if ((BorderSides & AnchorStyles.Left) == AnchorStyles.Left)
                        {
                            // Lines sit at 0 and at Right - 1 or Bottom - 1, so a 1-pixel line
                            // lands on the last visible pixel. For a 100 by 40 client area the
                            // right edge is drawn at x = 99, from y = 0 to y = 39.
                            graphics.DrawLine(pen2, new Point(0, 0), new Point(0, clientRectangle.Bottom - 1));
                        }
                        if ((BorderSides & AnchorStyles.Right) == AnchorStyles.Right)
                        {
                            graphics.DrawLine(pen2, new Point(clientRectangle.Right - 1, 0), new Point(clientRectangle.Right - 1, clientRectangle.Bottom - 1));
                        }
                        if ((BorderSides & AnchorStyles.Top) == AnchorStyles.Top)
                        {
                            graphics.DrawLine(pen2, new Point(0, 0), new Point(clientRectangle.Right - 1, 0));
                        }
                        if ((BorderSides & AnchorStyles.Bottom) == AnchorStyles.Bottom)
                        {
                            graphics.DrawLine(pen2, new Point(0, clientRectangle.Bottom - 1), new Point(clientRectangle.Right - 1, clientRectangle.Bottom - 1));
                        }
                    }
                    finally
                    {
                        if (pen2 != null)
                        {
                            pen2.Dispose();
                        }
                    }
                }
            }
            // Base painting runs last, so Paint event handlers draw over the border.
            base.OnPaint(e);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void PerformClick()
        {
            // Raises Click from code, running the same handlers as a mouse click.
            OnClick(EventArgs.Empty);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override Point ScrollToControl(Control activeControl)
        {
            Point result;
            if (NoScrollToControl)
            {
                // Returning the current position keeps the panel from scrolling when a child
                // control gets focus.
                result = AutoScrollPosition;
            }
            else
            {
                result = base.ScrollToControl(activeControl);
            }
            return result;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void WndProc(ref Message m)
        {
            // The base handler runs first, so its result exists before it is replaced. Message 132
            // gets -1 only while ExStyleTransparent is set; other messages pass through unchanged.
            base.WndProc(ref m);
            if (m.Msg == 132 && ExStyleTransparent)
            {
                m.Result = new IntPtr(-1L);
            }
        }
    }
}
