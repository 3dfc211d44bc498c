/*
 * Provides a borderless, custom-painted window base that tracks hover and pressed state for its
 * close, maximize and minimize buttons, and turns clicks on them into window actions. Subclasses
 * supply the button, title and drag areas by overriding the virtual rectangle getters and
 * WindowMovingRegion; the base versions return empty rectangles or null, so no buttons or drag
 * area exist until overridden. Mouse handlers compare the cursor against those rectangles, and the
 * state setters repaint only the affected button. WndProc answers hit tests so the drag area moves
 * the window and the bottom-right corner resizes it when CanResize is on. Each resize also
 * rebuilds the rounded window region.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using AppCore;
using CommonUtility;
using log4net;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
    [DesignerGenerated]
    public class FormSkinFrame : FormSkinShadow
    {
        /// <summary>
        /// Disposes the designer container only on an explicit dispose; on the finalizer path
        /// (disposing false) only the base class cleans up.
        /// </summary>
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            bool flag = disposing;
            if (flag)
            {
                bool flag2 = this.components != null;
                if (flag2)
                {
                    this.components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            base.SuspendLayout();
            base.AutoScaleDimensions = new SizeF(96f, 96f);
            base.AutoScaleMode = AutoScaleMode.Dpi;
            base.ClientSize = new Size(284, 262);
            base.Name = "FormSkinFrame";
            base.ResumeLayout(false);
        }

        /// <summary>
        /// Read by HandleHitTest: when false, no point reports as a resize edge, so the borderless
        /// window can only be moved, never resized by dragging.
        /// </summary>
        [DefaultValue(false)]
        public bool CanResize
        {
            get
            {
                return this.canResize;
            }
            set
            {
                this.canResize = value;
            }
        }

        /// <summary>
        /// Adds WS_MINIMIZEBOX to the window style, so the system still treats the window as
        /// minimizable even though FormBorderStyle is None and no caption is drawn.
        /// </summary>
        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams createParams = base.CreateParams;
                createParams.Style |= WS_MINIMIZEBOX;
                return createParams;
            }
        }

        protected static Image DefaultIconImg
        {
            get
            {
                return VideoConverter.Properties.Resources.IconImage;
            }
        }

        protected static Size IconSize
        {
            get
            {
                return FormSkinFrame.iconSize;
            }
        }

        /// <summary>
        /// Each of the six state setters below repaints only its own button rectangle, and only
        /// when the value actually changes, so repeated mouse events with the same result cause no
        /// repaint.
        /// </summary>
        protected bool MouseDownBtnClose
        {
            get
            {
                return this.mouseDownBtnClose;
            }
            set
            {
                bool flag = this.mouseDownBtnClose != value;
                if (flag)
                {
                    this.mouseDownBtnClose = value;
                    this.Invalidate(this.GetCloseButtonRect());
                }
            }
        }

        protected bool MouseDownBtnMax
        {
            get
            {
                return this.mouseDownBtnMax;
            }
            set
            {
                bool mouseDownBtnMax = this.mouseDownBtnMax;
                bool flag = mouseDownBtnMax != value;
                if (flag)
                {
                    this.mouseDownBtnMax = value;
                    this.Invalidate(this.GetMaxButtonRect());
                }
            }
        }

        protected bool MouseDownBtnMin
        {
            get
            {
                return this.mouseDownBtnMin;
            }
            set
            {
                bool flag = this.mouseDownBtnMin != value;
                if (flag)
                {
                    this.mouseDownBtnMin = value;
                    this.Invalidate(this.GetMinButtonRect());
                }
            }
        }

        protected bool MouseHoverBtnClose
        {
            get
            {
                return this.mouseHoverBtnClose;
            }
            set
            {
                bool flag = this.mouseHoverBtnClose != value;
                if (flag)
                {
                    this.mouseHoverBtnClose = value;
                    this.Invalidate(this.GetCloseButtonRect());
                }
            }
        }

        protected bool MouseHoverBtnMax
        {
            get
            {
                return this.mouseHoverBtnMax;
            }
            set
            {
                bool flag = this.mouseHoverBtnMax != value;
                if (flag)
                {
                    this.mouseHoverBtnMax = value;
                    this.Invalidate(this.GetMaxButtonRect());
                }
            }
        }

        protected bool MouseHoverBtnMin
        {
            get
            {
                return this.mouseHoverBtnMin;
            }
            set
            {
                bool flag = this.mouseHoverBtnMin != value;
                if (flag)
                {
                    this.mouseHoverBtnMin = value;
                    this.Invalidate(this.GetMinButtonRect());
                }
            }
        }

        /// <summary>
        /// Sets the horizontal alignment of the shared title format, with Left and any unlisted
        /// value mapped to Near. Vertical alignment is always forced to Center, so the title sits
        /// in the middle of its rectangle's height.
        /// </summary>
        public FormSkinFrame.TextAlign TitleAlign
        {
            get
            {
                return this.titleAlign;
            }
            set
            {
                this.titleAlign = value;
                StringFormat stringFormat = this.titleTextFormat;
                StringAlignment lineAlignment;
                switch (this.titleAlign)
                {
                    case FormSkinFrame.TextAlign.Center:
                        lineAlignment = StringAlignment.Center;
                        break;
                    case FormSkinFrame.TextAlign.Right:
                        lineAlignment = StringAlignment.Far;
                        break;
                    default:
                        lineAlignment = StringAlignment.Near;
                        break;
                }
                stringFormat.Alignment = lineAlignment;
                this.titleTextFormat.LineAlignment = StringAlignment.Center;
            }
        }

        protected virtual Font TitleFont
        {
            get
            {
                return Fonts.Font12;
            }
        }

        protected StringFormat TitleTextFormat
        {
            get
            {
                return this.titleTextFormat;
            }
        }

        /// <summary>
        /// Area, in client coordinates, that acts as a caption for dragging the window. Null (the
        /// default) disables dragging.
        /// </summary>
        protected virtual Region WindowMovingRegion
        {
            get
            {
                return null;
            }
        }

        protected virtual Brush WinHeaderBrush
        {
            get
            {
                return Brushes.White;
            }
        }

        protected virtual Brush WinTitleBrush
        {
            get
            {
                return Brushes.White;
            }
        }

        /// <summary>
        /// titleTextFormat must exist before TitleAlign is assigned, because the setter writes to
        /// it.
        /// </summary>
        public FormSkinFrame()
        {
            this.borderWidth = 8;
            this.titleTextFormat = new StringFormat(StringFormatFlags.NoClip);
            this.log = LogManager.GetLogger(typeof(FormSkinFrame));
            this.InitializeComponent();
            base.SetStyle(ControlStyles.UserPaint, true);
            base.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            base.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            base.SetStyle(ControlStyles.ResizeRedraw, true);
            this.UpdateStyles();
            this.Text = ProjectInfoManger.AppInfo.ProductName;
            this.Icon = VideoConverter.Properties.Resources.Icon;
            base.FormBorderStyle = FormBorderStyle.None;
            // Capping the size to the primary screen's working area stops a maximized borderless
            // window from covering the taskbar.
            Size size = Screen.PrimaryScreen.WorkingArea.Size;
            base.MaximumSize = size;
            this.Font = Fonts.Font12;
            this.BackColor = Color.White;
            this.TitleAlign = FormSkinFrame.TextAlign.Left;
            this.CanResize = false;
            base.RoundStyle = SkinBase.RoundStyle.All;
        }

        protected virtual void DrawButtons(Graphics graphics)
        {
        }

        protected virtual Rectangle GetCloseButtonRect()
        {
            return Rectangle.Empty;
        }

        /// <summary>
        /// Fixed 33×33 icon box at (14, 19), e.g. covering x 14–46 and y 19–51.
        /// </summary>
        protected virtual Rectangle GetIconRect()
        {
            return new Rectangle(new Point(14, 19), FormSkinFrame.iconSize);
        }

        protected virtual Rectangle GetMaxButtonRect()
        {
            return Rectangle.Empty;
        }

        protected virtual Rectangle GetMinButtonRect()
        {
            return Rectangle.Empty;
        }

        protected virtual Rectangle GetTitleRect()
        {
            return Rectangle.Empty;
        }

        /// <summary>
        /// Casting to short keeps the sign, so coordinates on monitors left of or above the primary
        /// one come out negative. For example, lParam 0xFFF60064 gives x 100 and y -10.
        /// </summary>
        private static int HiWord(int a)
        {
            return (short)(a >> 16);
        }

        private static int LoWord(int a)
        {
            return unchecked((short)(a & 65535));
        }

        /// <summary>
        /// Activation and deactivation repaint the whole form, so subclass painting can show the
        /// active state.
        /// </summary>
        protected override void OnActivated(EventArgs e)
        {
            base.OnActivated(e);
            this.Invalidate();
        }

        protected virtual void OnCloseButtonClicked()
        {
            base.DoClose();
        }

        protected override void OnDeactivate(EventArgs e)
        {
            base.OnDeactivate(e);
            this.Invalidate();
        }

        /// <summary>
        /// Hover state is recomputed from the current cursor position with priority close, then
        /// maximize, then minimize. The action, however, is chosen from e.Location, also in that
        /// order. Maximize toggles between Maximized and Normal only when MaximizeBox is true;
        /// minimize likewise requires MinimizeBox.
        /// </summary>
        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            Point point = this.PointToClient(Control.MousePosition);
            Rectangle closeButtonRect = this.GetCloseButtonRect();
            this.MouseHoverBtnClose = closeButtonRect.Contains(point);
            bool flag = !this.MouseHoverBtnClose;
            if (flag)
            {
                closeButtonRect = this.GetMaxButtonRect();
                this.MouseHoverBtnMax = closeButtonRect.Contains(point);
            }
            else
            {
                this.MouseHoverBtnMax = false;
            }
            bool flag2 = !this.MouseHoverBtnClose && !this.MouseHoverBtnMax;
            if (flag2)
            {
                closeButtonRect = this.GetMinButtonRect();
                this.MouseHoverBtnMin = closeButtonRect.Contains(point);
            }
            else
            {
                this.MouseHoverBtnMin = false;
            }
            closeButtonRect = this.GetCloseButtonRect();
            bool flag3 = closeButtonRect.Contains(e.Location);
            if (flag3)
            {
                this.OnCloseButtonClicked();
            }
            else
            {
                bool flag4 = base.MaximizeBox && this.GetMaxButtonRect().Contains(e.Location);
                if (flag4)
                {
                    base.WindowState = ((base.WindowState != FormWindowState.Maximized) ? FormWindowState.Maximized : FormWindowState.Normal);
                }
                else
                {
                    bool flag5 = base.MinimizeBox && this.GetMinButtonRect().Contains(e.Location);
                    if (flag5)
                    {
                        base.WindowState = FormWindowState.Minimized;
                    }
                }
            }
        }

        /// <summary>
        /// Records which button the press landed on, at most one, with close taking priority over
        /// maximize and maximize over minimize. OnMouseUp clears all three.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Rectangle closeButtonRect = this.GetCloseButtonRect();
            this.MouseDownBtnClose = closeButtonRect.Contains(e.Location);
            bool flag = !this.MouseDownBtnClose;
            if (flag)
            {
                closeButtonRect = this.GetMaxButtonRect();
                this.MouseDownBtnMax = closeButtonRect.Contains(e.Location);
            }
            else
            {
                this.MouseDownBtnMax = false;
            }
            bool flag2 = !this.MouseDownBtnClose && !this.MouseDownBtnMax;
            if (flag2)
            {
                closeButtonRect = this.GetMinButtonRect();
                this.MouseDownBtnMin = closeButtonRect.Contains(e.Location);
            }
            else
            {
                this.MouseDownBtnMin = false;
            }
            // In Arabic mode the whole form is repainted while mouseMoveCount is at most 2, i.e.
            // shortly after the cursor was over a button.
            bool flag3 = AppSetInfo.isArabic && this.mouseMoveCount <= 2;
            if (flag3)
            {
                this.Invalidate();
            }
        }

        /// <summary>
        /// Leaving the form clears every hover flag, so no button stays highlighted.
        /// </summary>
        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            bool flag = AppSetInfo.isArabic && this.mouseMoveCount <= 2;
            if (flag)
            {
                this.Invalidate();
            }
            this.MouseHoverBtnClose = false;
            this.MouseHoverBtnMax = false;
            this.MouseHoverBtnMin = false;
        }

        /// <summary>
        /// Hover priority is close, then maximize, then minimize, so at most one flag is true. In
        /// Arabic mode, being over any button resets mouseMoveCount to 0. The whole form is then
        /// repainted on the next three moves (counts 0, 1, 2). The count stops growing at 6, so it
        /// cannot overflow.
        /// </summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            Rectangle rectangle = this.GetCloseButtonRect();
            this.MouseHoverBtnClose = rectangle.Contains(e.Location);
            bool mouseHoverBtnClose = this.MouseHoverBtnClose;
            if (mouseHoverBtnClose)
            {
                this.MouseHoverBtnMax = false;
            }
            else
            {
                rectangle = this.GetMaxButtonRect();
                this.MouseHoverBtnMax = rectangle.Contains(e.Location);
            }
            bool flag = !this.MouseHoverBtnClose && !this.MouseHoverBtnMax;
            if (flag)
            {
                rectangle = this.GetMinButtonRect();
                this.MouseHoverBtnMin = rectangle.Contains(e.Location);
            }
            else
            {
                this.MouseHoverBtnMin = false;
            }
            bool isArabic = AppSetInfo.isArabic;
            if (isArabic)
            {
                bool flag2 = this.MouseHoverBtnClose || this.MouseHoverBtnMax || this.MouseHoverBtnMin;
                if (flag2)
                {
                    this.mouseMoveCount = 0;
                }
                bool flag3 = this.mouseMoveCount <= 2;
                if (flag3)
                {
                    this.Invalidate();
                }
                bool flag4 = this.mouseMoveCount <= 5;
                if (flag4)
                {
                    this.mouseMoveCount++;
                }
            }
        }

        /// <summary>
        /// Releasing the mouse clears every pressed flag, wherever the release happens, so a press
        /// dragged off a button does not stay drawn as pressed.
        /// </summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            this.MouseDownBtnClose = false;
            this.MouseDownBtnMax = false;
            this.MouseDownBtnMin = false;
            bool flag = AppSetInfo.isArabic && this.mouseMoveCount <= 2;
            if (flag)
            {
                this.Invalidate();
            }
        }

        /// <summary>
        /// Clears the whole surface with BackColor after the base paint. Subclasses draw their
        /// header and buttons after calling this.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            e.Graphics.Clear(this.BackColor);
        }

        /// <summary>
        /// Repaints only the padding strips on each side, each about one padding width wide: left
        /// from x 0, right starting at Width-1-Right, top from y 0, bottom starting at
        /// Height-1-Bottom. Then it rebuilds the window region for the new size.
        /// </summary>
        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            int width = this.Width;
            Padding padding2 = this.Padding;
            bool flag2 = padding2.Left > 0;
            if (flag2)
            {
                padding2 = this.Padding;
                this.Invalidate(new Rectangle(0, 0, padding2.Left + 1, this.Height));
            }
            padding2 = this.Padding;
            bool flag3 = padding2.Right > 0;
            if (flag3)
            {
                padding2 = this.Padding;
                int x = this.Width - 1 - padding2.Right;
                padding2 = this.Padding;
                this.Invalidate(new Rectangle(x, 0, padding2.Right, this.Height));
            }
            padding2 = this.Padding;
            bool flag4 = padding2.Top > 0;
            if (flag4)
            {
                padding2 = this.Padding;
                this.Invalidate(new Rectangle(0, 0, width, padding2.Top + 1));
            }
            padding2 = this.Padding;
            bool flag5 = padding2.Bottom > 0;
            if (flag5)
            {
                padding2 = this.Padding;
                int y = this.Height - 1 - padding2.Bottom;
                padding2 = this.Padding;
                this.Invalidate(new Rectangle(0, y, width, padding2.Bottom));
            }
            this.UpdateRegion();
        }

        /// <summary>
        /// The region is built before the base raises Shown, so the window already has its shape
        /// when Shown handlers run.
        /// </summary>
        protected override void OnShown(EventArgs e)
        {
            this.UpdateRegion();
            base.OnShown(e);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            this.Invalidate(this.GetTitleRect());
        }

        /// <summary>
        /// Does nothing unless isRegion is set. With no rounding it clips to the client rectangle.
        /// Otherwise it builds a path with 8-pixel corner radius (diameter 16) over the full form
        /// size. Widening that path with a one-pixel pen and uniting it into the region keeps the
        /// outline's edge pixels from being clipped off.
        /// </summary>
        protected override void UpdateRegion()
        {
            bool flag = this.isRegion;
            if (flag)
            {
                bool flag2 = base.RoundStyle == SkinBase.RoundStyle.None;
                if (!flag2)
                {
                    int num = 8;
                    GraphicsPath graphicsPath = null;
                    try
                    {
                        graphicsPath = SkinBase.GraphicsPathHelper.CreatePath(new Rectangle(Point.Empty, this.Size), num * 2, SkinBase.RoundStyle.All, true);
                        Region region = new Region(graphicsPath);
                        graphicsPath.Widen(Pens.White);
                        region.Union(graphicsPath);
                        base.Region = region;
                    }
                    finally
                    {
                        bool flag4 = graphicsPath != null;
                        if (flag4)
                        {
                            graphicsPath.Dispose();
                        }
                    }
                }
                else
                {
                    base.Region = new Region(base.ClientRectangle);
                }
            }
        }

        /// <summary>
        /// Answers WM_NCHITTEST. The screen point in lParam is converted to client coordinates.
        /// Inside the drag region the result is HTCAPTION (2), so the system moves the window; the
        /// close and minimize hover flags are refreshed there too, since normal mouse moves are not
        /// delivered over a caption area. Otherwise, only when CanResize is set, a point within 11
        /// pixels (3 + borderWidth 8) of both the right and bottom edges returns HTBOTTOMRIGHT
        /// (17). On a 284×262 form that means X &gt; 273 and Y &gt; 251. A false result lets
        /// default processing decide.
        /// </summary>
        private bool HandleHitTest(ref Message a)
        {
            int num = a.LParam.ToInt32();
            Point p = this.PointToClient(new Point(FormSkinFrame.LoWord(num), FormSkinFrame.HiWord(num)));
            bool flag = this.WindowMovingRegion != null && this.WindowMovingRegion.IsVisible(p);
            if (flag)
            {
                a.Result = new IntPtr(2);
                Rectangle rectangle = this.GetCloseButtonRect();
                this.MouseHoverBtnClose = rectangle.Contains(p);
                rectangle = this.GetMinButtonRect();
                this.MouseHoverBtnMin = rectangle.Contains(p);
                return true;
            }
            bool flag2 = !this.CanResize;
            if (flag2)
            {
                return false;
            }
            int edge = 3 + this.borderWidth;
            bool flag3 = p.X <= this.Width - edge || p.Y <= base.Height - edge;
            if (flag3)
            {
                return false;
            }
            a.Result = new IntPtr(17);
            return true;
        }

        /// <summary>
        /// Messages marked handled skip base.WndProc. Hit tests use HandleHitTest's answer.
        /// WM_SYSCOMMAND (274) with SC_MAXIMIZE plus the caption code (61490, sent by
        /// double-clicking the caption area) is swallowed when MaximizeBox is false, so dragging
        /// through WindowMovingRegion cannot maximize a non-maximizable window.
        /// </summary>
        protected override void WndProc(ref Message m)
        {
            bool flag = false;
            int msg = m.Msg;
            bool flag2 = msg == 132;
            if (flag2)
            {
                flag = this.HandleHitTest(ref m);
            }
            else if (msg == 74)
            {
                // WM_COPYDATA: a second copy of the program (Win32.SendArgs) brings up the main window.
                FormMain.ShowForm();
            }
            else
            {
                bool flag3 = msg == 274 && m.WParam == new IntPtr(61490) && !base.MaximizeBox;
                if (flag3)
                {
                    m.WParam = IntPtr.Zero;
                    flag = true;
                }
            }
            bool flag4 = !flag;
            if (flag4)
            {
                base.WndProc(ref m);
            }
        }

        private IContainer components;

        /// <summary>
        /// Header height in pixels, available to subclasses that lay out the header area.
        /// </summary>
        protected static readonly int HEADER_HEIGHT = 105;

        private static Size iconSize = new Size(33, 33);

        public const int WS_SYSMENU = 524288;

        public const int WS_MINIMIZEBOX = 131072;

        /// <summary>
        /// Fixed at 8 by the constructor; HandleHitTest adds 3 to it for the corner resize margin.
        /// </summary>
        private readonly int borderWidth;

        private FormSkinFrame.TextAlign titleAlign;

        private StringFormat titleTextFormat;

        private bool mouseDownBtnClose;

        private bool mouseDownBtnMax;

        private bool mouseDownBtnMin;

        private bool mouseHoverBtnClose;

        private bool mouseHoverBtnMax;

        private bool mouseHoverBtnMin;

        private ILog log;

        /// <summary>
        /// Counts mouse moves since the cursor last hovered a button. Only used in Arabic mode to
        /// limit full-form repaints to the first few moves.
        /// </summary>
        private int mouseMoveCount;

        private bool canResize;

        public enum TextAlign
        {
            Left,
            Center,
            Right
        }
    }
}
