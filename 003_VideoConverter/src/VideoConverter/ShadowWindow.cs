/*
 * Draws a soft, semi-transparent rounded frame around a control. It does this with a separate
 * borderless, non-activating popup window sized to the control's screen rectangle, grown by
 * Thickness on every side. The constructor makes the control's form the Owner. On Load it
 * subscribes to the control's size, location and visibility events and to the owner's move and
 * close events, then starts a 30 ms timer that keeps re-pinning the position. DetectResize and
 * ParentControl_SizeChanged recompute the geometry and store InflateSize, which the move handlers
 * and the timer reuse. RePaint renders PerformPaint into an ARGB bitmap; it draws nothing from
 * construction until Shown, and EndRePaint then replays one pending request.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Linq.Expressions;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CommonUtility;
using Framework.Extension;
using Framework.FastReflection;
using Framework.NativeMethod;

namespace VideoConverter
{
    public class ShadowWindow : Form, INotifyPropertyChanged
    {
        // INotifyPropertyChanged 事件.
        public event PropertyChangedEventHandler PropertyChanged;

        // 定时器对象.
        System.Timers.Timer _eventTimer;

        // 窗口原始大小.
        Size _originalSize;

        // 原始绘图表面的大小，由 SourceOriginalSize 赋值而来.
        Size _sourceOriginalSize;

        // 标识窗口是否绘制完毕.
        bool _bIsPainted = false;

        // 是否开始接收跟随 Owner 窗口刷新的重绘命令.
        bool _bIsEndRePaint = false;

        // 是否抗锯齿.
        bool _bAntiAlias = false;

        // 窗口圆角.
        ArcRadiusF _RndCorners;

        // 窗口圆角的相对 ParentControl 窗口的一个调整值.
        ArcRadiusF _RndCornersAdjust;

        // 圆角比例.
        float _fRndCornersFactor;

        // 垫边父控件.
        Control _parentControl;

        // 实际上发挥作用的父控件.
        public Control ParentControl
        {
            get { return _parentControl; }
            set { _parentControl = value; }
        }

        // 显示阴影时是否支持分层显示.
        private static bool _bSupportsLayered;

        /// <summary>
        /// Form keeps its activation state in a non-public Active property; it is looked up once by
        /// reflection here and read or written through the FastGetValue and FastSetValue extensions
        /// in the Active property below.
        /// </summary>
        private static readonly System.Reflection.PropertyInfo PropActive = typeof(Form).GetProperty("Active", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);

        #region 属性.
        // 訪问或设置當前对象大小.
        protected Size OriginalSize
        {
            get { return _originalSize; }
            set
            {
                _originalSize = value;

                // DetectResize reads this.Handle and ParentControl.Handle, so it runs only once
                // the handle exists; before that, the DetectResize call in the Load handler picks
                // up the stored size.
                if (this.IsHandleCreated)
                {
                    DetectResize();

                    // 刷新窗口.
                    this.Invalidate();
                }
            }
        }

        // 訪问或设置原始绘图表面的大小.
        public Size SourceOriginalSize
        {
            get { return _sourceOriginalSize; }
            set
            {
                // Setting the source size also sets OriginalSize, so the aspect-fit step in
                // DetectResize and ParentControl_SizeChanged uses it right away.
                _sourceOriginalSize = value;
                OriginalSize = value;
            }
        }

        // 阴影窗口相对父窗口的额外扩展大小.
        private Size InflateSize
        {
            // Extra per-side growth applied after Thickness; the resize paths set it to zero or a
            // negative value, and it stays Size.Empty while OriginalSize is empty.
            get;
            set;
        }

        /// <summary>
        /// 訪问或设置阴影窗口是否处于活动状态.
        /// </summary>
        public bool Active
        {
            // A null from the reflected getter is reported as false.
            get { return (bool?)PropActive.FastGetValue(this) ?? false; }
            set { PropActive.FastSetValue(this, value); }
        }

        public bool AntiAlias
        {
            get { return _bAntiAlias; }
            set { _bAntiAlias = value; }
        }

        public ArcRadiusF CornerRadius
        {
            get { return _RndCorners; }
            set { _RndCorners = value; }
        }

        public ArcRadiusF CornerRadiusAdjust
        {
            get { return _RndCornersAdjust; }
            set { _RndCornersAdjust = value; }
        }

        public float CornerRadiusFactor
        {
            get { return _fRndCornersFactor; }
            set { _fRndCornersFactor = value; }
        }

        ///<summary>
        ///訪问或设置阴影窗口能否支持分层显示.
        ///</summary>
        public static bool SupportsLayered
        {
            // Shared by every instance; CreateParams reads it only when styles are built or
            // rebuilt, while RePaint checks it on every call.
            get { return _bSupportsLayered; }
            set { _bSupportsLayered = value; }
        }

        /// <summary>
        /// 訪问或设置阴影的厚度.
        /// </summary>
        public int Thickness
        {
            // Width in pixels of the shadow band on each side; it is also added to every outer
            // corner radius.
            get;
            set;
        }

        // 外边界的圆角.
        private ArcRadiusF OuterCornerRadius
        {
            get
            {
                ArcRadiusF arcCrn, arcAdjust;
                float leftTop, rightTop, leftBottom, rightBottom;
                bool bNoTransKey;

                arcCrn = CornerRadius;
                arcAdjust = CornerRadiusAdjust;
                // The test reads the owner form's TransparencyKey, not this window's. When the
                // owner has no key and anti-aliasing is off, the right-top and left-bottom radii
                // gain 2 and the right-bottom radius gains 4, matching InnerCornerRadius.
                bNoTransKey = Owner.TransparencyKey.IsEmpty && !AntiAlias;

                // Each outer radius is the base radius times the factor, plus Thickness, plus the
                // per-corner adjust: a base of 4 with factor 1, thickness 6 and adjust 8 gives
                // 4*1+6+8 = 18.
                leftTop = arcCrn.LeftTop * CornerRadiusFactor + Thickness + arcAdjust.LeftTop;
                rightTop = arcCrn.RightTop * CornerRadiusFactor + Thickness + arcAdjust.RightTop + (bNoTransKey ? 2f : 0f);
                leftBottom = arcCrn.LeftBottom * CornerRadiusFactor + Thickness + arcAdjust.LeftBottom + (bNoTransKey ? 2f : 0f);
                rightBottom = arcCrn.RightBottom * CornerRadiusFactor + Thickness + arcAdjust.RightBottom + (bNoTransKey ? 4f : 0f);

                return new ArcRadiusF(leftTop, rightTop, leftBottom, rightBottom);
            }
        }

        // 内边界的圆角.
        private ArcRadiusF InnerCornerRadius
        {
            get
            {
                ArcRadiusF arcCrn = CornerRadius;

                // Same condition as in OuterCornerRadius; otherwise the inner radii are
                // CornerRadius as set, with no factor, thickness or adjust applied.
                if (Owner.TransparencyKey.IsEmpty && !AntiAlias)
                {
                    return new ArcRadiusF(arcCrn.LeftTop, arcCrn.RightTop + 2f, arcCrn.LeftBottom + 2f, arcCrn.RightBottom + 4f);
                }

                return arcCrn;
            }
        }

        #endregion

        static ShadowWindow()
        {
            // This is evaluated once per process. Every instance, and CreateParams, depends on it.
            // Layered windows need user32, so off Windows (Mono) the transparency-key path is used.
            SupportsLayered = Environment.OSVersion.Platform == PlatformID.Win32NT && OSFeature.Feature.GetVersionPresent(OSFeature.LayeredWindows) != null;
        }

        public ShadowWindow(Control parentControl)
        {
            if (parentControl == null)
                throw new ArgumentNullException("parentControl");

            ParentControl = parentControl;
            // The control must already sit on a form. FindForm supplies the Owner, which makes
            // this an owned window shown in front of that form, and the move and close handlers
            // depend on it.
            Owner = ParentControl.FindForm();

            if (Owner == null)
                throw new ArgumentException("父窗口不能为空.");

            // 设置混合圆角.

            #region 初始化筒阴影.
            CornerRadiusFactor = 1f;
            // With Thickness, these values feed OuterCornerRadius; a factor of 1 leaves the base
            // radius unscaled.
            CornerRadius = (ArcRadiusF)new ArcRadius(4);
            CornerRadiusAdjust = (ArcRadiusF)new ArcRadius(8);
            #endregion

            // 设置阴影厚度.
            Thickness = 6;

            // 设置抗锯齿.
            AntiAlias = true;

            // 设置阴影窗口外观属性.
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            FormBorderStyle = FormBorderStyle.None;

            Font = CommonUtility.Fonts.Font12;

            // 启用双缓冲.
            DoubleBuffered = true;

            // 支持透明背景色.
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            SetStyle(ControlStyles.Opaque, false);

            Padding = Padding.Empty;
            Margin = Padding.Empty;

            // 统一设置前景色、背景色.
            BackColor = Color.FromArgb(64, Color.White);
            ForeColor = Color.White;

            // 不支持分层显示时使用透明键.
            if (!SupportsLayered)
            {
                // RePaint assigns the rendered bitmap as BackgroundImage on this path; Stretch
                // keeps it covering the window if the size changes before the next repaint.
                BackgroundImageLayout = ImageLayout.Stretch;
                // BackColor, white at alpha 64, is also the full gradient colour in PerformPaint;
                // here it doubles as the key colour, so pixels painted exactly that colour are cut
                // out.
                TransparencyKey = BackColor;
            }

            // 在窗口打开时，监视主窗口的变化并启动定时器.
            this.Load += (sender, args) =>
            {
                // Handlers are attached on Load rather than in the constructor, and the FormClosed
                // handler below removes them again.
                ParentControl.SizeChanged += ParentControl_SizeChanged;
                ParentControl.LocationChanged += ParentControl_LocationChanged;
                ParentControl.VisibleChanged += ParentControl_VisibleChanged;
                Owner.LocationChanged += Owner_LocationChanged;
                Owner.FormClosed += Owner_FormClosed;

                // 刷新窗口位置.
                DetectResize();

                // 设置延迟刷新定时器.
                // 此定时器将会影响阴影跟随主窗体位置变化的效果.
                this._eventTimer = new System.Timers.Timer()
                {
                    Interval = 30,
                    Enabled = true,
                    SynchronizingObject = this,
                };
                // With SynchronizingObject set to this form, Elapsed is marshalled onto the UI
                // thread, so the handler can use window handles; each tick re-pins the shadow even
                // when no move event arrives.
                _eventTimer.Elapsed += new System.Timers.ElapsedEventHandler(_eventTimer_Elapsed);
            };

            // 销毁阴影窗口时取消监视.
            this.FormClosed += (sender, args) =>
            {
                // Either object may already be torn down when the shadow closes, for example after
                // Owner_FormClosed, so detaching is skipped for anything disposed or disposing.
                if (!ParentControl.IsDisposed && !ParentControl.Disposing)
                {
                    ParentControl.SizeChanged -= ParentControl_SizeChanged;
                    ParentControl.LocationChanged -= ParentControl_LocationChanged;
                    ParentControl.VisibleChanged -= ParentControl_VisibleChanged;
                }

                if (this.Owner != null && !this.Owner.IsDisposed && !this.Owner.Disposing)
                {
                    Owner.LocationChanged -= Owner_LocationChanged;
                    Owner.FormClosed -= Owner_FormClosed;
                }
            };

            // Shown 时 结束停止重绘状态.
            this.Shown += (sender, args) =>
            {
                // Lifts the suppression set by BeginRePaint at the end of the constructor and
                // replays any repaint requested before the window was shown.
                this.EndRePaint();
            };

            this.EnabledChanged += (sender, args) =>
            {
                // UpdateStyles re-reads CreateParams for the existing window, and the bitmap is
                // then drawn again.
                this.UpdateStyles();
                this.RePaint();
            };

            // 启用停止重绘状态.
            this.BeginRePaint();
        }

        /// <summary>
        /// 开始重新绘制.
        /// </summary>
        public void BeginRePaint()
        {
            // Despite the field's name, true means RePaint only records a pending request in
            // _bIsPainted and draws nothing.
            _bIsEndRePaint = true;
        }

        /// <summary>
        /// The timer is created on Load, so it is still null if the form was never loaded.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (this._eventTimer != null)
                    this._eventTimer.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// 结束重新绘制.
        /// </summary>
        public void EndRePaint()
        {
            // A pending request is consumed here, so several suppressed RePaint calls lead to a
            // single redraw; with none pending, nothing is drawn.
            _bIsEndRePaint = false;

            if (_bIsPainted)
            {
                _bIsPainted = false;

                RePaint();
            }
        }

        /// <summary>
        /// Resizes without moving (SWP_NOMOVE), leaving position to the location handlers and the
        /// timer; SWP_SHOWWINDOW also re-shows a shadow that was hidden earlier.
        /// </summary>
        private void ParentControl_SizeChanged(object sender, EventArgs args)
        {
            Control ctrl;
            Form frm;
            NativeMethods.RECT rc;
            Rectangle rect;

            if (this.IsDisposed || this.Disposing)
                return;

            ctrl = sender as Control;
            frm = ctrl != null ? ctrl.FindForm() : null;

            // 当主窗口 不可见 时不显示阴影.
            if (frm == null || !frm.Visible)
            {
                this.Hide();
                return;
            }

            rc = new NativeMethods.RECT();
            NativeMethods.GetWindowRect(ctrl.Handle, ref rc);

            if (!this.OriginalSize.IsEmpty)
            {
                Size newSize;
                double dValue;

                // dValue is the height the control would need to keep OriginalSize's aspect at its
                // current width. For OriginalSize 1600x900 and a 1000x700 control, dValue is
                // 562.5, so the height inflate is round((562.5-700)/2) = -69 and the frame hugs a
                // 1000x562 band. For a 1000x500 control, dValue exceeds 500, so the width inflate
                // is round((500*1600/900-1000)/2) = -56, giving an 888-wide band.
                dValue = ((double)rc.Width) * OriginalSize.Height / OriginalSize.Width;

                if (dValue > rc.Height)
                {
                    newSize = new Size(
                        (int)Math.Round((((double)rc.Height) * OriginalSize.Width / OriginalSize.Height - rc.Width) / 2),
                        0);
                }
                else
                {
                    newSize = new Size(
                        0,
                        (int)Math.Round((dValue - rc.Height) / 2));
                }

                this.InflateSize = newSize;
            }

            rect = (Rectangle)rc;
            // Thickness is added on every side first; the aspect-fit inflate, which is zero or
            // negative, is applied after it.
            rect.Inflate(Thickness, Thickness);
            rect.Inflate(this.InflateSize.Width, this.InflateSize.Height);

            NativeMethods.SetWindowPos(new HandleRef(this, this.Handle), NativeMethods.NullHandleRef, 0, 0, rect.Width, rect.Height,
                NativeMethods.SetWindowPosFlags.SWP_NOACTIVATE | NativeMethods.SetWindowPosFlags.SWP_NOMOVE | NativeMethods.SetWindowPosFlags.SWP_NOZORDER | NativeMethods.SetWindowPosFlags.SWP_SHOWWINDOW);

            this.RePaint();
        }

        /// <summary>
        /// Moves only (SWP_NOSIZE), reusing InflateSize as last stored by DetectResize or
        /// ParentControl_SizeChanged.
        /// </summary>
        private void ParentControl_LocationChanged(object sender, EventArgs args)
        {
            Control ctrl;
            Form frm;
            NativeMethods.RECT rc;
            Rectangle rect;

            if (this.IsDisposed || this.Disposing)
                return;

            ctrl = sender as Control;
            frm = ctrl != null ? ctrl.FindForm() : null;

            if (frm == null || !frm.Visible)
            {
                this.Hide();
                return;
            }

            rc = new NativeMethods.RECT();
            NativeMethods.GetWindowRect(ctrl.Handle, ref rc);

            rect = (Rectangle)rc;
            rect.Inflate(Thickness, Thickness);
            rect.Inflate(this.InflateSize.Width, this.InflateSize.Height);

            NativeMethods.SetWindowPos(new HandleRef(this, this.Handle), NativeMethods.NullHandleRef, rect.Left, rect.Top, 0, 0,
                NativeMethods.SetWindowPosFlags.SWP_NOACTIVATE | NativeMethods.SetWindowPosFlags.SWP_NOSIZE | NativeMethods.SetWindowPosFlags.SWP_NOZORDER | NativeMethods.SetWindowPosFlags.SWP_SHOWWINDOW);
        }

        private void ParentControl_VisibleChanged(object sender, EventArgs args)
        {
            Control ctrl;

            if (this.IsDisposed || this.Disposing)
                return;

            ctrl = sender as Control;

            if (ctrl != null)
            {
                // The shadow mirrors the control's visibility directly; no geometry is recomputed
                // here.
                this.Visible = ctrl.Visible;
            }
        }

        /// <summary>
        /// A child control's Location is relative to its container, so moving the form does not
        /// raise the control's LocationChanged. This handler covers that case and reads
        /// ParentControl's screen rectangle rather than the sender's.
        /// </summary>
        private void Owner_LocationChanged(object sender, EventArgs args)
        {
            Form frm;
            NativeMethods.RECT rc;
            Rectangle rect;

            if (this.IsDisposed || this.Disposing)
                return;

            if (!(sender is Control))
            {
                this.Hide();
                return;
            }

            frm = (sender as Control).FindForm();

            if (frm == null || !frm.Visible)
            {
                this.Hide();
                return;
            }

            rc = new NativeMethods.RECT();
            NativeMethods.GetWindowRect(ParentControl.Handle, ref rc);

            rect = (Rectangle)rc;
            rect.Inflate(Thickness, Thickness);
            rect.Inflate(this.InflateSize.Width, this.InflateSize.Height);

            NativeMethods.SetWindowPos(new HandleRef(this, this.Handle), NativeMethods.NullHandleRef, rect.Left, rect.Top, 0, 0,
                NativeMethods.SetWindowPosFlags.SWP_NOACTIVATE | NativeMethods.SetWindowPosFlags.SWP_NOSIZE | NativeMethods.SetWindowPosFlags.SWP_NOZORDER | NativeMethods.SetWindowPosFlags.SWP_SHOWWINDOW);
        }

        /// <summary>
        /// Closing this window raises its own FormClosed, which detaches the handlers.
        /// </summary>
        private void Owner_FormClosed(object sender, FormClosedEventArgs args)
        {
            // 主窗口关闭时 关闭 ShadowWindow.
            this.Close();
        }

        /// <summary>
        /// Unlike the event handlers, this passes no SWP_SHOWWINDOW, so a tick repositions a hidden
        /// shadow without showing it; it still hides the shadow when the control's form is missing
        /// or invisible.
        /// </summary>
        private void _eventTimer_Elapsed(object o, System.Timers.ElapsedEventArgs eventArgs)
        {
            Form frm;
            NativeMethods.RECT rc;
            Rectangle rect;

            if (this.IsDisposed || this.Disposing)
                return;

            frm = ParentControl.FindForm();

            if (frm == null || !frm.Visible)
            {
                this.Hide();
                return;
            }

            rc = new NativeMethods.RECT();
            NativeMethods.GetWindowRect(ParentControl.Handle, ref rc);

            rect = (Rectangle)rc;
            rect.Inflate(Thickness, Thickness);
            rect.Inflate(this.InflateSize.Width, this.InflateSize.Height);

            NativeMethods.SetWindowPos(new HandleRef(this, this.Handle), NativeMethods.NullHandleRef, rect.Left, rect.Top, 0, 0,
                NativeMethods.SetWindowPosFlags.SWP_NOSIZE | NativeMethods.SetWindowPosFlags.SWP_NOZORDER | NativeMethods.SetWindowPosFlags.SWP_NOACTIVATE);
        }

        protected override CreateParams CreateParams
        {
            get
            {
                // WinForms reads this when the handle is created and again on UpdateStyles.
                // WS_EX_NOACTIVATE keeps the shadow from becoming the active window when clicked,
                // and WS_EX_LAYERED is needed only for the layered drawing in RePaint, so it
                // follows SupportsLayered.
                CreateParams cp = base.CreateParams;

                // 设置 Style = WS_POPUP.
                cp.Style |= unchecked((int)0x80000000);

                // 设置 ExStyle = WS_EX_NOACTIVATE | WS_EX_LAYERED.
                cp.ExStyle |= 0x08000000/* WS_EX_NOACTIVATE */ | (SupportsLayered ? 0x00080000/* WS_EX_LAYERED */ : 0);

                return cp;
            }
        }

        /// <summary>
        /// Sets size and position together in one SetWindowPos call and then repaints; it runs on
        /// Load and when OriginalSize changes, uses the same aspect-fit step as
        /// ParentControl_SizeChanged, and returns early while the control's form is missing or
        /// hidden.
        /// </summary>
        private void DetectResize()
        {
            Form frm;
            NativeMethods.RECT rc;
            Rectangle winRect;

            frm = ParentControl.FindForm();

            if (frm == null || !frm.Visible)
                return;

            if (this.IsDisposed || this.Disposing)
                return;

            #region 检测父窗口大小.
            rc = new NativeMethods.RECT();
            NativeMethods.GetWindowRect(ParentControl.Handle, ref rc);

            if (!this.OriginalSize.IsEmpty)
            {
                Size newSize;
                double dValue;
                dValue = ((double)rc.Width) * OriginalSize.Height / OriginalSize.Width;

                if (dValue > rc.Height)
                {
                    newSize = new Size(
                        (int)Math.Round((((double)rc.Height) * OriginalSize.Width / OriginalSize.Height - rc.Width) / 2),
                        0);
                }
                else
                {
                    newSize = new Size(
                        0,
                        (int)Math.Round((dValue - rc.Height) / 2));
                }

                this.InflateSize = newSize;
            }

            winRect = (Rectangle)rc;
            winRect.Inflate(Thickness, Thickness);
            winRect.Inflate(this.InflateSize.Width, this.InflateSize.Height);

            NativeMethods.SetWindowPos(new HandleRef(this, this.Handle), NativeMethods.NullHandleRef, winRect.Left, winRect.Top, winRect.Width, winRect.Height, NativeMethods.SetWindowPosFlags.SWP_NOACTIVATE | NativeMethods.SetWindowPosFlags.SWP_NOZORDER | NativeMethods.SetWindowPosFlags.SWP_SHOWWINDOW);
            RePaint();
            #endregion
        }

        protected void OnPropertyChanged<T>(Expression<Func<T>> propertyExpression)
        {
            // The lambda is only inspected for its property name, which is then raised as in the
            // string overload.
            OnPropertyChanged(propertyExpression.ExtractPropertyName());
        }

        protected void OnPropertyChanged(string propertyName)
        {
            // Copying the delegate to a local means a handler removed between the null check and
            // the call cannot cause a NullReferenceException.
            PropertyChangedEventHandler handler = this.PropertyChanged;

            if (handler != null)
            {
                handler(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        /// <summary>
        /// Fills the ring between the outer and inner rounded paths with a gradient that is fully
        /// transparent at the outer edge and reaches BackColor toward the inner edge, giving the
        /// soft fall-off.
        /// </summary>
        protected virtual void PerformPaint(Graphics g, RectangleF rcOuter, RectangleF rcInner, float scaleX = 1.0f, float scaleY = 1.0f)
        {
            // 启用抗锯齿.
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

            // 像素偏移为半个像素，绘制线条时很有效.
            if (!Owner.TransparencyKey.IsEmpty || this.AntiAlias)
                g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.Half;

            // 创建绘图表面边界的路径.
            using (GraphicsPath outerPath = GraphicsExt.CreateRoundPath(rcOuter, OuterCornerRadius, scaleX, scaleY))
            using (GraphicsPath innerPath = GraphicsExt.CreateRoundPath(rcInner, InnerCornerRadius, scaleX, scaleY))
            using (Region clipRegion = new Region(outerPath))
            {
                // Excluding the inner path leaves only the band of width Thickness, so the area
                // over the control itself stays unpainted.
                clipRegion.Exclude(innerPath);

                using (PathGradientBrush brs = new PathGradientBrush(outerPath))
                {
                    brs.CenterPoint = new PointF(ClientRectangle.Width * 0.5f, ClientRectangle.Height * 0.5f);
                    // FocusScales shrink the centre-coloured area toward the inner rectangle. For
                    // a 200-pixel-wide window with thickness 6, 1 - 12/200 = 0.94, so the blend
                    // runs across roughly the outer 6 pixels on that axis.
                    brs.FocusScales = new PointF(1f - 2f * Thickness / Width, 1f - 2f * Thickness / Height);

                    ColorBlend blend = new ColorBlend()
                    {
                        Positions = new float[] { 0f, 1f },
                        Colors = new Color[] { Color.FromArgb(0, BackColor), BackColor },
                    };

                    // For a path gradient, blend position 0 is the boundary and 1 is the centre,
                    // so the edge starts at alpha 0.
                    brs.InterpolationColors = blend;

                    // 刷新窗口.
                    g.FillRegion(brs, clipRegion);
                }
            }
        }

        /// <summary>
        /// Rebuilds the bitmap before the normal invalidate-and-update, since the shadow's image
        /// comes from RePaint rather than a paint handler.
        /// </summary>
        public override void Refresh()
        {
            this.RePaint();
            base.Refresh();
        }

        protected void RePaint()
        {
            // Scale factors passed to PerformPaint and used to deflate the inner rectangle; both
            // stay 1 here.
            float x = 1f;
            float y = 1f;

            // Without a handle there is nothing to draw into, and in that case no pending request
            // is recorded either.
            if (!this.IsHandleCreated)
                return;

            // 如果设置了停止重新绘制就退出.
            if (_bIsEndRePaint)
            {
                _bIsPainted = true;
                return;
            }

            RectangleF rcOuter = (RectangleF)ClientRectangle;
            RectangleF rcInner = rcOuter;

            rcInner.Inflate(-(this.Thickness * x), -(this.Thickness * y));

            // The bitmap matches the client area, so the image maps one to one onto the window.
            using (Bitmap bitmap = new Bitmap(ClientRectangle.Width, ClientRectangle.Height, PixelFormat.Format32bppArgb))
            {
                using (Graphics targetGraphics = Graphics.FromImage(bitmap))
                {
                    PerformPaint(targetGraphics, rcOuter, rcInner, x, y);
                }

                if (!SupportsLayered)
                {
                    // A clone is stored because the bitmap is disposed at the end of the using
                    // block.
                    this.BackgroundImage = bitmap.Clone() as Image;
                }
                else
                {
                    // On the layered path, the bitmap with its per-pixel alpha is handed to
                    // ControlExt.DrawImageLayered together with this window's handle.
                    ControlExt.DrawImageLayered(this.Handle, bitmap);
                }
            }
        }

        protected override void WndProc(ref Message m)
        {
            const int WM_NCHITTEST = 0x84;
            const int HTTRANSPARENT = -1;

            // Default processing runs first, and the hit-test result is then overwritten with
            // HTTRANSPARENT, so mouse input over the shadow goes to the window beneath it in the
            // same thread instead of this form.
            base.WndProc(ref m);

            // 鼠标穿透阴影窗口.
            if (m.Msg == WM_NCHITTEST)
            {
                m.Result = (IntPtr)HTTRANSPARENT;
            }
        }
    }
}
