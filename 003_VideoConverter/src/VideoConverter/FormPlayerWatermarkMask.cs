/*
 * Draws a set of image and text watermarks over a video area and lets the user select, move and
 * resize them with the mouse. Each watermark's Rectangle is stored as fractions of the inner area,
 * which is the client rectangle inset by Thickness on each side. Painting, hit testing and the
 * mouse handlers scale it to pixels, and the drag code scales the result back. Mouse down records
 * the grabbed zone, the starting point and the selected rectangle; mouse move uses that state to
 * reshape the watermark or, when nothing is grabbed, only to pick a cursor; mouse up clears the
 * grab. The BindingSource's Position marks the selected watermark, and list or position changes
 * trigger a redraw.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Framework.Extension;
using Framework.NativeMethod;
using Framework.SystemEx;
using CommonUtility;

namespace VideoConverter
{
    /// <summary>
    /// The selection handles, hit zones and cursors all derive from EdgeThickness, so the band a
    /// user can grab reaches EdgeThickness pixels on both sides of each border of the selected
    /// rectangle.
    /// </summary>
    public class FormPlayerWatermarkMask : FormPlayerMask
    {
        /// <summary>
        /// Raised after each drag step with the selected index and the normalized rectangle before
        /// and after the change.
        /// </summary>
        public event EventHandler<OneTargetRectangleChangedEventArgs> OneTargetRectangleChanged;
        public event EventHandler<DataEventArgs <int>> SelectedIndexChanged;
        public event EventHandler<DataEventArgs<int>> LastSelectedEvent;

        /// <summary>
        /// Zone grabbed at mouse down; HTNOWHERE means no drag is in progress, so mouse move only
        /// updates the cursor.
        /// </summary>
        NativeMethods.HitTests m_HitTest = NativeMethods.HitTests.HTNOWHERE;
        /// <summary>
        /// Pixel rectangle of the selected watermark at mouse down; a drag offsets it by the total
        /// mouse travel since then rather than adding up per-move deltas.
        /// </summary>
        RectangleF m_LastRect;
        /// <summary>
        /// Mouse position at mouse down, the origin of that travel.
        /// </summary>
        Point m_StartPoint;

        BindingSource m_WatermarksSource;

        /// <summary>
        /// Raw access to the binding source; unlike WatermarksSource, setting it does not repaint.
        /// </summary>
        public BindingSource _WatermarksSource
        {
            get { return m_WatermarksSource; }
            set { m_WatermarksSource = value; }
        }

        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams ThisParam = base.CreateParams;
                // The extended style follows Enabled, so it only takes effect when the window's
                // creation parameters are read.
                if (Enabled)
                    ThisParam.ExStyle &= ~0x20; // Make nontransparent
                else
                    ThisParam.ExStyle |= 0x20; // Make transparent
                ThisParam.ExStyle &= ~0x08000000; //WS_EX_NOACTIVATE
                return ThisParam;
            }
        }

        #region Field
        Padding m_EdgeThickness;

        /// <summary>
        /// Width of the grab band on each side of the selected rectangle's borders; also how far
        /// the hit region in WndProc reaches beyond each enabled watermark.
        /// </summary>
        public Padding EdgeThickness
        {
            get { return m_EdgeThickness; }
            set { m_EdgeThickness = value; }
        }

        Size m_MinSize;

        /// <summary>
        /// Smallest pixel width and height a resize can shrink the selected rectangle to; moving
        /// the rectangle ignores it.
        /// </summary>
        public Size MinSize
        {
            get { return m_MinSize; }
            set { m_MinSize = value; }
        }

        bool m_Transparent;

        /// <summary>
        /// When false, WndProc claims every hit test for this form; when true, only points within
        /// the enabled watermarks plus EdgeThickness are claimed and the rest pass through.
        /// </summary>
        public bool Transparent
        {
            get { return m_Transparent; }
            set { m_Transparent = value; }
        }

        /// <summary>
        /// Setting the source repaints at once, while list and position events from the source
        /// repaint through their handlers.
        /// </summary>
        public BindingSource WatermarksSource
        {
            get { return _WatermarksSource; }
            set { _WatermarksSource = value; RePaint(); }
        }

        #endregion Field

        public FormEdit FormEdit_;

        public FormPlayerWatermarkMask(Control parentControl, Form owner) : base(parentControl, owner)
        {
            // The view model points DataSource at the item's watermark list; changes to the list
            // or its position redraw the mask.
            WatermarksSource = new BindingSource();
            WatermarksSource.ListChanged += HandleDataSourceListChanged;
            WatermarksSource.PositionChanged += HandleBindingSourceChanged;
            SubscribeMouseEvents();
        }

        bool DesignMode;

        private void SubscribeMouseEvents()
        {
            MouseMove += new MouseEventHandler(HandleWatermarkMouseMove);
            MouseDown += new MouseEventHandler(HandleWatermarkMouseDown);
            MouseUp += new MouseEventHandler(HandleWatermarkMouseUp);
            MouseClick += new MouseEventHandler(HandleWatermarkClick);
        }

        private void HandleDataSourceListChanged(object sender, ListChangedEventArgs args)
        {
            Refresh();
        }

        /// <summary>
        /// When DataSource is itself a BindingSource, its position is set to match, so both sources
        /// point at the same index before the redraw.
        /// </summary>
        private void HandleBindingSourceChanged(object sender, EventArgs args)
        {
            BindingSource BindingSource = sender as BindingSource;
            if (BindingSource != null)
            {
                BindingSource T_BindingSource = BindingSource.DataSource as BindingSource;
                if (T_BindingSource != null)
                    T_BindingSource.Position = BindingSource.Position;
            }
            Refresh();
        }

        /// <summary>
        /// Redraws because the selection frame and handles are painted only while enabled.
        /// </summary>
        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            Refresh();
        }

        /// <summary>
        /// A watermark is drawn only if it is enabled, has a non-empty rectangle and is less than
        /// fully transparent. It must also be either an image whose path in Text names an existing
        /// file or a text watermark with non-empty text; any other type is skipped.
        /// </summary>
        private static bool IsWatermarkVisible(Watermark watermark)
        {
            if (!watermark.Enabled)
                return false;

            if (watermark.Rectangle.IsEmpty)
                return false;

            if (watermark.Transparency >= 100)
                return false;

            if (watermark.Type == Watermark.WatermarkType.Image && File.Exists(watermark.Text))
                return true;

            if (watermark.Type != Watermark.WatermarkType.Text)
                return false;

            return !string.IsNullOrEmpty(watermark.Text);
        }

        /// <summary>
        /// Paints the background, then the visible watermarks, then, when enabled, a dashed frame
        /// with eight handles around the current watermark.
        /// </summary>
        protected override void PerformPaint(Graphics g, RectangleF rcOuter, RectangleF rcInner, float scaleX = 1, float scaleY = 1)
        {
            g.InterpolationMode = InterpolationMode.HighQualityBicubic;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit;
            // Clears to transparent with alpha 1 rather than 0, so every pixel keeps a slight
            // opacity.
            g.Clear(Color.FromArgb(1, Color.Transparent));

            using (SolidBrush brush = new SolidBrush(BackColor))
            {
                g.FillRectangle(brush, rcInner);
            }

            if (WatermarksSource == null)
                return;

            if (IEnumerableExt.IsNullOrEmpty(WatermarksSource.OfType<Watermark>()))
                return;

            // Drawn in reverse list order, so the first watermark ends up on top; this matches
            // mouse down, whose FirstOrDefault picks the first watermark under the pointer.
            foreach (Watermark obj in WatermarksSource.OfType<Watermark>().Where(IsWatermarkVisible).Reverse())
            {
                var rect = obj.Rectangle;

                // Scales the fractional rectangle to pixels: with rcInner at X 10 and width 640,
                // an X of 0.25 gives left 10 + 160 = 170.
                var left = rect.X * rcInner.Width + rcInner.X;
                var top = rect.Y * rcInner.Height + rcInner.Y;
                var width = (rect.Width) * rcInner.Width;
                var height = rect.Height * rcInner.Height;

                RectangleF rcDest = new RectangleF(left, top, width, height);

                if (obj.Type == Watermark.WatermarkType.Image)
                {
                    // The whole source image is stretched into the destination rectangle through
                    // the watermark's ImageAttributes.
                    g.DrawImage(obj.Image, Rectangle.Round(rcDest), 0f, 0f, obj.Image.Width, obj.Image.Height, GraphicsUnit.Pixel, obj.ImageAttributes);
                    continue;
                }

                if (obj.Type != Watermark.WatermarkType.Text)
                    continue;

                using (StringFormat sf = new StringFormat(StringFormat.GenericTypographic)
                {
                    FormatFlags = StringFormatFlags.MeasureTrailingSpaces | (obj.TextFont.GdiVerticalFont ? StringFormatFlags.DirectionVertical : 0)
                })
                {
                    // Measures the text at its natural size so it can then be stretched to fill
                    // the rectangle exactly.
                    SizeF sizeString = g.MeasureString(obj.Text, obj.TextFont, PointF.Empty, sf);

                    g.TranslateTransform(rcDest.X, rcDest.Y);
                    // Stretches the text to fill the rectangle, each axis on its own: 100x25 text
                    // in a 200x50 rectangle scales by 2 both ways, but the two factors may differ.
                    g.ScaleTransform(rcDest.Width / sizeString.Width, rcDest.Height / sizeString.Height);

                    // Transparency is a percentage mapped to alpha: 0 gives 255 and 40 gives 255 -
                    // 102 = 153; values of 100 and above were filtered out by IsWatermarkVisible.
                    using (SolidBrush sb = new SolidBrush(Color.FromArgb(checked(255 - (int)Math.Round(obj.Transparency * 2.55)), obj.TextColor)))
                        g.DrawString(obj.Text, obj.TextFont, sb, PointF.Empty, sf);

                    // Resets the transform so the next watermark and the selection frame are drawn
                    // in plain pixel coordinates.
                    g.ResetTransform();
                }
            }

            // The selection frame appears only while enabled, matching the mouse handlers, which
            // ignore input when disabled.
            if (!Enabled)
                return;

            // Checks Position against -1 and Count before Current is read.
            if (!MathExt.IsClampNeq(WatermarksSource.Position, -1, WatermarksSource.Count))
                return;

            Watermark current = WatermarksSource.Current as Watermark;
            if (!current.Enabled)
                return;

            if (current.Rectangle.IsEmpty)
                return;

            RectangleF rcCurrent = current.Rectangle;

            RectangleF bounds = new RectangleF(
                rcCurrent.X * rcInner.Width + rcInner.X,
                rcCurrent.Y * rcInner.Height + rcInner.Y,
                rcCurrent.Width * rcInner.Width,
                rcCurrent.Height * rcInner.Height);

            // Shrinks by one pixel because DrawRectangle's outline covers width + 1 pixels; this
            // keeps the frame within the watermark's area.
            bounds = new RectangleF(bounds.Location, new SizeF(bounds.Width - 1, bounds.Height - 1));

            using (Pen DashPen = new Pen(ForeColor))
            {
                // Dashes scale with scaleX, so the 5-on, 2-off pattern becomes 10 and 4 at scale
                // 2.
                DashPen.DashPattern = new float[] { 5 * scaleX, 2 * scaleX };
                DashPen.DashCap = DashCap.Flat;

                g.DrawRectangle(DashPen, bounds.X, bounds.Y, bounds.Width, bounds.Height);
            }

            using (SolidBrush brush = new SolidBrush(ForeColor))
            {
                float handle;

                // handle is half the side of each square. Frames narrower or shorter than 13
                // pixels get 2 and unscaled drawing gets 3; scaled drawing gets 2 or 3 times
                // scaleX, split at 26 pixels. For example, a 20x40 frame at scaleX 2 gets 4,
                // giving 8-pixel squares.
                if (bounds.Width < 13 || bounds.Height < 13)
                    handle = 2;
                else if (scaleX <= 1)
                    handle = 3;
                else if (bounds.Width < 26 || bounds.Height < 26)
                    handle = 2 * scaleX;
                else
                    handle = 3 * scaleX;

                float centerX = bounds.Left + bounds.Width / 2;
                float centerY = bounds.Top + bounds.Height / 2;

                // Four corner handles, then the midpoints of the top and bottom edges and of the
                // left and right edges.
                g.FillRectangles(brush, new RectangleF[]
                {
                    RectangleF.FromLTRB(bounds.Left - handle, bounds.Top - handle, bounds.Left + handle, bounds.Top + handle),
                    RectangleF.FromLTRB(bounds.Left - handle, bounds.Bottom - handle, bounds.Left + handle, bounds.Bottom + handle),
                    RectangleF.FromLTRB(bounds.Right - handle, bounds.Top - handle, bounds.Right + handle, bounds.Top + handle),
                    RectangleF.FromLTRB(bounds.Right - handle, bounds.Bottom - handle, bounds.Right + handle, bounds.Bottom + handle),
                    RectangleF.FromLTRB(centerX - handle, bounds.Top - handle, centerX + handle, bounds.Top + handle),
                    RectangleF.FromLTRB(centerX - handle, bounds.Bottom - handle, centerX + handle, bounds.Bottom + handle),
                    RectangleF.FromLTRB(bounds.Left - handle, centerY - handle, bounds.Left + handle, centerY + handle),
                    RectangleF.FromLTRB(bounds.Right - handle, centerY - handle, bounds.Right + handle, centerY + handle)
                });
            }
        }

        /// <summary>
        /// Answers hit tests so that mouse input either lands on this form or passes through to the
        /// window below.
        /// </summary>
        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);

            // WM_NCHITTEST
            if (m.Msg != 0x84)
                return;

            // -1 is HTTRANSPARENT: with the mask disabled or no watermarks, the point goes to the
            // window underneath.
            if (!Enabled || WatermarksSource == null || IEnumerableExt.IsNullOrEmpty(WatermarksSource.OfType<Watermark>()))
            {
                m.Result = (IntPtr)(-1);
                return;
            }

            // Uses the same inset as painting, so the hit region lines up with the drawn
            // watermarks.
            Rectangle rcInner = ClientRectangle;
            rcInner.Inflate(-Thickness, -Thickness);

            // Unions every enabled watermark's pixel rectangle widened by EdgeThickness, so the
            // grab band outside a border also counts as a hit. The visibility rules used when
            // painting, such as transparency or a missing image file, are not applied here.
            using (Region region = WatermarksSource.OfType<Watermark>().Where(o => o.Enabled).Aggregate(new Region(Rectangle.Empty), (rgn, watermark) =>
                {
                    RectangleF rect = watermark.Rectangle;

                    var left = rect.X * rcInner.Width + rcInner.X;
                    var top = rect.Y * rcInner.Height + rcInner.Y;
                    var width = rect.Width * rcInner.Width;
                    var height = rect.Height * rcInner.Height;

                    RectangleF bounds = new RectangleF(left, top, width, height);

                    rgn.Union(RectangleF.FromLTRB(
                        bounds.Left - EdgeThickness.Left,
                        bounds.Top - EdgeThickness.Top,
                        bounds.Right + EdgeThickness.Right,
                        bounds.Bottom + EdgeThickness.Bottom));

                    return rgn;
                }))
            {
                // 非透明
                if (!Transparent)
                {
                    // 1 is HTCLIENT, so the form receives the mouse message.
                    m.Result = (IntPtr)1;
                }
                // 透明
                else
                {
                    // LParam carries screen coordinates, which are converted to client coordinates
                    // before being tested against the region.
                    if (region.IsVisible(this.PointToClient(new Point(m.LParam.ToInt32()))))
                        m.Result = (IntPtr)1;
                    else
                        m.Result = (IntPtr)(-1);
                }
            }
        }

        // Respond to the mouse down event
        private void HandleWatermarkMouseDown(object sender, MouseEventArgs args)
        {
            // Only the left button selects or starts a drag.
            if (args.Button != MouseButtons.Left)
                return;

            if (!Enabled || WatermarksSource == null || IEnumerableExt.IsNullOrEmpty(WatermarksSource.OfType<Watermark>()))
            {
                m_HitTest = NativeMethods.HitTests.HTNOWHERE;
                return;
            }

            // current stays null unless the selected item is enabled with a non-empty rectangle;
            // in that case no move or resize zone can be grabbed.
            Watermark current = null;

            if (MathExt.IsClampNeq(WatermarksSource.Position, -1, WatermarksSource.Count))
            {
                var obj = (Watermark)WatermarksSource.Current;
                if (obj != null && obj.Enabled && !obj.Rectangle.IsEmpty)
                    current = obj;
            }

            Point location = args.Location;

            Rectangle rcInner = ClientRectangle;
            rcInner.Inflate(-Thickness, -Thickness);

            RectangleF rect = RectangleF.Empty;

            if (current != null)
            {
                var rcCurrent = current.Rectangle;

                var left = rcCurrent.X * rcInner.Width + rcInner.X;
                var top = rcCurrent.Y * rcInner.Height + rcInner.Y;
                var width = rcCurrent.Width * rcInner.Width;
                var height = rcCurrent.Height * rcInner.Height;

                rect = new RectangleF(left, top, width, height);
            }

            // Saves the starting state that mouse move offsets for the rest of the drag.
            m_LastRect = rect;
            m_StartPoint = location;
            m_HitTest = NativeMethods.HitTests.HTNOWHERE;

            // Finds the first watermark under the pointer, ignoring any part inside the selected
            // rectangle plus its grab band. Clicking on the selection or its handles therefore
            // keeps it selected, while clicking elsewhere on another watermark selects that one.
            // Disabled watermarks are tested too.
            Watermark hit = WatermarksSource.OfType<Watermark>().FirstOrDefault(watermark =>
            {
                var rcTest = watermark.Rectangle;

                var left = rcTest.X * rcInner.Width + rcInner.X;
                var top = rcTest.Y * rcInner.Height + rcInner.Y;
                var width = rcTest.Width * rcInner.Width;
                var height = rcTest.Height * rcInner.Height;

                using (Region region = new Region(new RectangleF(left, top, width, height)))
                {
                    if (current != null && current.Enabled)
                        region.Exclude(RectangleF.FromLTRB(
                            rect.Left - EdgeThickness.Left,
                            rect.Top - EdgeThickness.Top,
                            rect.Right + EdgeThickness.Right,
                            rect.Bottom + EdgeThickness.Bottom));

                    return region.IsVisible(location);
                }
            });

            if (hit != null)
            {
                // Selecting a different watermark ends the handler with m_HitTest still HTNOWHERE,
                // so that press does not start a drag.
                WatermarksSource.Position = WatermarksSource.IndexOf(hit);
                return;
            }

            if (current == null)
                return;

            Padding edge = EdgeThickness;

            // The pointer falls into one of nine zones around the selected rectangle, and each
            // border has a band from edge inside to edge outside. With Right 100 and edge.Right 4,
            // X from 96 up to 104 is the right band, and X of 104 or more grabs nothing.
            if (location.X >= rect.Right + edge.Right)
                return;

            if (location.X >= rect.Right - edge.Right)
            {
                if (location.Y >= rect.Bottom + edge.Bottom)
                    return;

                if (location.Y >= rect.Bottom - edge.Bottom)
                    m_HitTest = NativeMethods.HitTests.HTBOTTOMRIGHT;
                else if (location.Y < rect.Top - edge.Top)
                    return;
                else if (location.Y < rect.Top + edge.Top)
                    m_HitTest = NativeMethods.HitTests.HTTOPRIGHT;
                else
                    m_HitTest = NativeMethods.HitTests.HTRIGHT;
            }
            else if (location.X < rect.Left - edge.Left)
                return;
            else if (location.X < rect.Left + edge.Left)
            {
                if (location.Y >= rect.Bottom + edge.Bottom)
                    return;

                if (location.Y >= rect.Bottom - edge.Bottom)
                    m_HitTest = NativeMethods.HitTests.HTBOTTOMLEFT;
                else if (location.Y < rect.Top - edge.Top)
                    return;
                else if (location.Y < rect.Top + edge.Top)
                    m_HitTest = NativeMethods.HitTests.HTTOPLEFT;
                else
                    m_HitTest = NativeMethods.HitTests.HTLEFT;
            }
            else
            {
                // Between the left and right bands: the top or bottom band resizes vertically, and
                // the interior moves the whole rectangle.
                if (location.Y >= rect.Bottom + edge.Bottom)
                    return;

                if (location.Y >= rect.Bottom - edge.Bottom)
                    m_HitTest = NativeMethods.HitTests.HTBOTTOM;
                else if (location.Y < rect.Top - edge.Top)
                    return;
                else if (location.Y < rect.Top + edge.Top)
                    m_HitTest = NativeMethods.HitTests.HTTOP;
                else
                    m_HitTest = NativeMethods.HitTests.HTCLIENT;
            }
        }

        // Respond to the mouse up event
        private void HandleWatermarkMouseUp(object sender, MouseEventArgs args)
        {
            // Releasing the left button ends any drag.
            if (args.Button == MouseButtons.Left)
                m_HitTest = NativeMethods.HitTests.HTNOWHERE;
        }

        // Respond to the MouseClick event
        private void HandleWatermarkClick(object sender, MouseEventArgs args)
        {
            // Reassigns Position from the index of the current item.
            if (args.Button == MouseButtons.Left)
            {
                var bindSource = WatermarksSource;

                if (WatermarksSource != null)
                    WatermarksSource.Position = bindSource.IndexOf(WatermarksSource.Current as Watermark);
            }
        }

        private void HandleWatermarkMouseMove(object sender, MouseEventArgs args)
        {
            // The cursor is set on the sender, so the handler does nothing for any other sender.
            var pWatermark = sender as FormPlayerWatermarkMask;
            if (pWatermark == null)
                return;

            if (!Enabled || WatermarksSource == null || IEnumerableExt.IsNullOrEmpty(WatermarksSource.OfType<Watermark>()))
            {
                pWatermark.ResetCursor();
                return;
            }

            Watermark current = null;

            if (MathExt.IsClampNeq(WatermarksSource.Position, -1, WatermarksSource.Count))
            {
                var obj = (Watermark)WatermarksSource.Current;
                if (obj != null && obj.Enabled && !obj.Rectangle.IsEmpty)
                    current = obj;
            }

            var location = args.Location;

            Rectangle rcInner = ClientRectangle;
            rcInner.Inflate(-Thickness, -Thickness);

            RectangleF destinationRect = RectangleF.Empty;

            if (current != null)
            {
                var rect = current.Rectangle;

                var left = rect.X * rcInner.Width + rcInner.X;
                var top = rect.Y * rcInner.Height + rcInner.Y;
                var width = (rect.Width) * rcInner.Width;
                var height = rect.Height * rcInner.Height;

                destinationRect = new RectangleF(left, top, width, height);
            }

            // A drag is in progress: reshape the selected watermark according to the zone grabbed
            // at mouse down.
            if (m_HitTest != NativeMethods.HitTests.HTNOWHERE && current != null && current.Enabled)
            {
                // Flags the watermark with IsSetRectangle before its rectangle changes.
                current.IsSetRectangle = true;

                RectangleF rcLast = m_LastRect;
                // ptStart is the mouse-down rectangle shifted by the total mouse travel and ptEnd
                // is its opposite corner; each case takes only the coordinates of the grabbed
                // edges from them.
                PointF ptStart = rcLast.Location + (Size)location - (Size)m_StartPoint;
                PointF ptEnd = ptStart + rcLast.Size;

                float left = destinationRect.Left;
                float top = destinationRect.Top;
                float right = destinationRect.Right;
                float bottom = destinationRect.Bottom;

                switch (m_HitTest)
                {
                    case NativeMethods.HitTests.HTCLIENT:
                        // A move keeps the size and clamps the position inside rcInner: with
                        // rcInner from 0 to 640 and width 100, a ptStart.X of 580 yields left 540.
                        left = Math.Max(rcInner.Left, Math.Min(ptStart.X, rcInner.Right - destinationRect.Width));
                        top = Math.Max(rcInner.Top, Math.Min(ptStart.Y, rcInner.Bottom - destinationRect.Height));
                        right = left + destinationRect.Width;
                        bottom = top + destinationRect.Height;
                        break;

                    case NativeMethods.HitTests.HTLEFT:
                        // Edge resizes keep the opposite edge fixed, stop at rcInner and never
                        // shrink below MinSize; for example, Right 300 with MinSize.Width 20
                        // limits left to at most 280.
                        left = Math.Max(rcInner.Left, Math.Min(ptStart.X, destinationRect.Right - MinSize.Width));
                        break;

                    case NativeMethods.HitTests.HTRIGHT:
                        right = Math.Max(destinationRect.Left + MinSize.Width, Math.Min(ptEnd.X, rcInner.Right));
                        break;

                    case NativeMethods.HitTests.HTTOP:
                        top = Math.Max(rcInner.Top, Math.Min(ptStart.Y, destinationRect.Bottom - MinSize.Height));
                        break;

                    case NativeMethods.HitTests.HTTOPLEFT:
                        left = Math.Max(rcInner.Left, Math.Min(ptStart.X, destinationRect.Right - MinSize.Width));
                        top = Math.Max(rcInner.Top, Math.Min(ptStart.Y, destinationRect.Bottom - MinSize.Height));
                        break;

                    case NativeMethods.HitTests.HTTOPRIGHT:
                        top = Math.Max(rcInner.Top, Math.Min(ptStart.Y, destinationRect.Bottom - MinSize.Height));
                        right = Math.Max(destinationRect.Left + MinSize.Width, Math.Min(ptEnd.X, rcInner.Right));
                        break;

                    case NativeMethods.HitTests.HTBOTTOM:
                        bottom = Math.Max(destinationRect.Top + MinSize.Height, Math.Min(ptEnd.Y, rcInner.Bottom));
                        break;

                    case NativeMethods.HitTests.HTBOTTOMLEFT:
                        left = Math.Max(rcInner.Left, Math.Min(ptStart.X, destinationRect.Right - MinSize.Width));
                        bottom = Math.Max(destinationRect.Top + MinSize.Height, Math.Min(ptEnd.Y, rcInner.Bottom));
                        break;

                    case NativeMethods.HitTests.HTBOTTOMRIGHT:
                        right = Math.Max(destinationRect.Left + MinSize.Width, Math.Min(ptEnd.X, rcInner.Right));
                        bottom = Math.Max(destinationRect.Top + MinSize.Height, Math.Min(ptEnd.Y, rcInner.Bottom));
                        break;
                }

                // Keeps the old value for the change event.
                RectangleF rcOld = current.Rectangle;

                // Converts back to fractions of rcInner, the reverse of the scaling used
                // elsewhere: left 170 with rcInner X 10 and width 640 gives 0.25.
                current.Rectangle = RectangleF.FromLTRB(
                        (left - rcInner.X) / rcInner.Width,
                        (top - rcInner.Y) / rcInner.Height,
                        (right - rcInner.X) / rcInner.Width,
                        (bottom - rcInner.Y) / rcInner.Height
                    );

                RePaint();

                OneTargetRectangleChanged?.Invoke(this, new OneTargetRectangleChangedEventArgs(WatermarksSource.Position, rcOld, current.Rectangle));

                return;
            }

            // With no drag, unions the rectangles of all watermarks except the one at Position
            // (counted by index in the watermark sequence). It then cuts out the selected
            // rectangle plus its grab band, so the region covers what a click would select.
            using (Region region = WatermarksSource.OfType<Watermark>().Where((o, index) => index != WatermarksSource.Position).Aggregate(new Region(Rectangle.Empty), (rgn, watermark) =>
                {
                    var rcTest = watermark.Rectangle;

                    var left = rcTest.X * rcInner.Width + rcInner.X;
                    var top = rcTest.Y * rcInner.Height + rcInner.Y;
                    var width = (rcTest.Width) * rcInner.Width;
                    var height = rcTest.Height * rcInner.Height;

                    rgn.Union(new RectangleF(left, top, width, height));

                    return rgn;
                }))
            {
                if (current != null)
                    region.Exclude(RectangleF.FromLTRB(
                        destinationRect.Left - EdgeThickness.Left,
                        destinationRect.Top - EdgeThickness.Top,
                        destinationRect.Right + EdgeThickness.Right,
                        destinationRect.Bottom + EdgeThickness.Bottom));

                if (region.IsVisible(location))
                {
                    // A hand cursor shows that a click here selects another watermark.
                    pWatermark.Cursor = Cursors.Hand;
                    return;
                }

                if (current == null)
                {
                    pWatermark.ResetCursor();
                    return;
                }

                // Cursor zones mirror the mouse down zones: diagonal cursors at corners,
                // horizontal or vertical sizing on side bands, SizeAll inside, and the default
                // cursor beyond the band.
                Padding edge = pWatermark.EdgeThickness;

                if (location.X >= destinationRect.Right + edge.Right)
                {
                    pWatermark.ResetCursor();
                }
                else if (location.X >= destinationRect.Right - edge.Right)
                {
                    if (location.Y >= destinationRect.Bottom + edge.Bottom)
                        pWatermark.ResetCursor();
                    else if (location.Y >= destinationRect.Bottom - edge.Bottom)
                        pWatermark.Cursor = Cursors.SizeNWSE;
                    else if (location.Y < destinationRect.Top - edge.Top)
                        pWatermark.ResetCursor();
                    else if (location.Y < destinationRect.Top + edge.Top)
                        pWatermark.Cursor = Cursors.SizeNESW;
                    else
                        pWatermark.Cursor = Cursors.SizeWE;
                }
                else if (location.X < destinationRect.Left - edge.Left)
                {
                    pWatermark.ResetCursor();
                }
                else if (location.X < destinationRect.Left + edge.Left)
                {
                    if (location.Y >= destinationRect.Bottom + edge.Bottom)
                        pWatermark.ResetCursor();
                    else if (location.Y >= destinationRect.Bottom - edge.Bottom)
                        pWatermark.Cursor = Cursors.SizeNESW;
                    else if (location.Y < destinationRect.Top - edge.Top)
                        pWatermark.ResetCursor();
                    else if (location.Y < destinationRect.Top + edge.Top)
                        pWatermark.Cursor = Cursors.SizeNWSE;
                    else
                        pWatermark.Cursor = Cursors.SizeWE;
                }
                else
                {
                    if (location.Y >= destinationRect.Bottom + edge.Bottom)
                        pWatermark.ResetCursor();
                    else if (location.Y >= destinationRect.Bottom - edge.Bottom)
                        pWatermark.Cursor = Cursors.SizeNS;
                    else if (location.Y < destinationRect.Top - edge.Top)
                        pWatermark.ResetCursor();
                    else if (location.Y < destinationRect.Top + edge.Top)
                        pWatermark.Cursor = Cursors.SizeNS;
                    else
                        pWatermark.Cursor = Cursors.SizeAll;
                }
            }
        }
    }
}
