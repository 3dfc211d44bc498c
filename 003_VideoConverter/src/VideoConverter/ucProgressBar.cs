/*
 * Draws a horizontal progress or seek bar as a Windows Forms user control, with a handle the user
 * can click or drag to pick a new value. SetElementSize derives the left and top margins and the
 * size of the bar area from the control size and the handle image, and BtnRectangleChanged places
 * the handle from the display value. Two values are kept: Value, which is clamped and raises
 * ValueChanged when set, and a display value that follows the mouse during a drag. The display
 * value becomes Value on release, or on every move when AlwayChangeValue is set. Hover and press
 * state choose which of four handle images is shown, and OnPaint draws the background, the filled
 * part and the handle from this shared state.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using VideoConverter.ApiStruct;

namespace VideoConverter
{
    /// <summary>
    /// Makes DragValueChanged the event the Windows Forms designer wires up when the control is
    /// double-clicked.
    /// </summary>
    [DefaultEvent("DragValueChanged")]
    public class ucProgressBar : UserControl
    {
        private System.ComponentModel.IContainer components = null;

        public ucProgressBar()
        {
            canChangeProgressByMouse = true;
            maxValue = 100L;
            // AllPaintingInWmPaint together with OptimizedDoubleBuffer makes painting happen in
            // one buffered pass, which cuts flicker while the handle is dragged.
            ControlStyles[] allStyles = new ControlStyles[] {
                ControlStyles.AllPaintingInWmPaint,
                ControlStyles.OptimizedDoubleBuffer };
            foreach (ControlStyles cs in allStyles)
                this.SetStyle(cs, true);

            // InitializeComponent sets a size of 150x17, which the Height and Width assignments
            // below then replace.
            InitializeComponent();
            // Computes the margins once the control is loaded, since the size can change between
            // construction and load.
            Load += new EventHandler(InitControl);
            // Each resize recalculates the margins and then moves the handle so it keeps matching
            // the value.
            SizeChanged += new EventHandler(InitControl);
            SizeChanged += new EventHandler(BtnRectangleChanged);
            BackColor = Color.Blue;
            ForeColor = Color.Yellow;
            // These assignments come after the SizeChanged subscriptions, so each one already runs
            // SetElementSize and repositions the handle.
            Height = 14;
            Width = 100;
            valueBtnColor = Color.Red;
        }

        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.DoubleBuffered = true;
            this.Size = new Size(150, 17);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Places the handle so that its centre sits on the point of the bar that matches the
        /// display value. With Width 100, Height 14 and no image, the offset is 7 and the bar width
        /// is 86. A display value of 50 out of 100 gives 86*50/100 = 43, then 43+7-7 = 43, so the
        /// rectangle is (43,0,14,14) and its centre is at x 50. The arithmetic is integer, so
        /// fractions are truncated.
        /// </summary>
        protected void BtnRectangleChanged(object sender, EventArgs e)
        {
            int x;
            if (this.ValueBtnImage != null)
            {
                x = (int)(this.ProgressWidth * this.GetDisplayValue() / this.MaxValue)
                    + this.elementOffsetX - this.ValueBtnImage.Width / 2;
                this.ValueBtnRectangle = new Rectangle(x, 0, this.ValueBtnImage.Width, this.ValueBtnImage.Height);
            }
            else
            {
                // With no handle image, the handle is a square as tall as the control, drawn later
                // as a circle.
                x = (int)(this.ProgressWidth * this.GetDisplayValue() / this.MaxValue)
                    + this.elementOffsetX - this.Height / 2;
                this.ValueBtnRectangle = new Rectangle(x, 0, this.Height, this.Height);
            }
        }

        #region 事件...

        [Browsable(true)]
        [Description("Progress Drag the current progress value change event")]
        public event DragValueChangedHandler DragValueChanged;
        public delegate void DragValueChangedHandler(object sender, ProgressDragValueChangedEventArgs e);

        /// <summary>
        /// Carries the display value at the moment the drag ended, passed to DragValueChanged
        /// handlers.
        /// </summary>
        public class ProgressDragValueChangedEventArgs : EventArgs
        {
            public ProgressDragValueChangedEventArgs(long value)
            {
                this.newValue = value;
            }

            private long newValue;
            public long NewValue
            {
                get
                {
                    return this.newValue;
                }
            }
        }

        /// <summary>
        /// Raised by every assignment to Value, including one that does not change it, and by each
        /// drag move when AlwayChangeValue is true.
        /// </summary>
        [Browsable(true)]
        [Description("Property value change event")]
        public event EventHandler ValueChanged;
        #endregion

        #region 字段...

        /// <summary>
        /// When true, each mouse move during a drag assigns Value as well, so ValueChanged fires
        /// continuously rather than only on release.
        /// </summary>
        private bool alwayChangeValue = false;
        /// <summary>
        /// 拖动时实时更新当前值
        /// </summary>
        public bool AlwayChangeValue
        {
            set
            {
                this.alwayChangeValue = value;
            }

            get
            {
                return this.alwayChangeValue;
            }
        }

        /// <summary>
        /// When false, the handle is painted only while the pointer is inside the control.
        /// </summary>
        private bool alwayShowProgressBtn;
        /// <summary>
        /// 始终进度显示按钮
        /// </summary>
        public bool AlwayShowProgressBtn
        {
            set
            {
                this.alwayShowProgressBtn = value;
            }

            get
            {
                return this.alwayShowProgressBtn;
            }
        }

        /// <summary>
        /// Checked only in OnMouseDown. When false no drag can begin, so the mouse never changes
        /// the value.
        /// </summary>
        private bool canChangeProgressByMouse;
        /// <summary>
        /// 获取或设置一个进度条是否可通过鼠标来改变值
        /// </summary>
        public bool CanChangeProgressByMouse
        {
            set
            {
                this.canChangeProgressByMouse = value;
            }

            get
            {
                return this.canChangeProgressByMouse;
            }
        }

        /// <summary>
        /// Left margin of the bar, equal to half the handle width. SetElementSize overwrites it on
        /// each resize and each handle image change, so a value set through ElementOffset_X lasts
        /// only until then.
        /// </summary>
        private int elementOffsetX;
        /// <summary>
        /// 元素在进度条x轴上的偏移量
        /// </summary>
        public int ElementOffset_X
        {
            get
            {
                return this.elementOffsetX;
            }

            set
            {
                this.elementOffsetX = value;
            }
        }

        /// <summary>
        /// Top margin of the bar, computed in SetElementSize and used by OnPaint.
        /// </summary>
        private int elementOffsetY;

        /// <summary>
        /// May be replaced by a shrunken copy when ProgressWidth or ProgressHeight is set, so a
        /// caller's original bitmap is not kept.
        /// </summary>
        private Bitmap foreImage;
        /// <summary>
        /// 获取或设置进度所充满后的图片
        /// </summary>
        [Browsable(true)]
        [Description("Progress that has been desired picture")]
        [Category("Shape")]
        [DefaultValue(true)]
        public Bitmap ForeImage
        {
            set
            {
                this.foreImage = value;
            }

            get
            {
                return this.foreImage;
            }
        }

        /// <summary>
        /// True from a mouse press until release. While it is set, the Value setter leaves the
        /// display value alone, so external progress updates cannot pull the handle away from the
        /// mouse.
        /// </summary>
        private bool isDragging;

        private bool mouseDown;
        /// <summary>
        /// The setter for this flag also refreshes the handle image, so every change of press state
        /// is reflected at once.
        /// </summary>
        private bool GetMouseDown()
        {
            return this.mouseDown;
        }

        private void SetMouseDown(bool value)
        {
            this.mouseDown = value;
            this.UpdateValueBtnImage();
        }

        private bool isMouseIn;
        /// <summary>
        /// Whether the pointer is over the handle rectangle. Its setter also refreshes the handle
        /// image.
        /// </summary>
        private bool mouseOnButton;
        private bool GetMouseOnButton()
        {
            return this.mouseOnButton;
        }

        private void SetMouseOnButton(bool value)
        {
            this.mouseOnButton = value;
            this.UpdateValueBtnImage();
        }

        private long maxValue;
        /// <summary>
        /// 获取或设置进度的最大值
        /// </summary>
        [Browsable(true)]
        [Description("Progress maximum")]
        [Category("Progress")]
        [DefaultValue(100)]
        public long MaxValue
        {
            // Values of zero or below become 1, so MaxValue is never below 1 and every division by
            // it in this class has a nonzero divisor.
            set
            {
                long l;
                if (value <= 0)
                    l = 1;
                else
                    l = value;
                value = l;
                this.maxValue = value;
            }

            get
            {
                return this.maxValue;
            }
        }

        /// <summary>
        /// Has no setter and the field is never assigned in this class, so the minimum stays 0.
        /// </summary>
        private int minValue;
        /// <summary>
        /// 获取进度的最小值
        /// </summary>
        [Browsable(true)]
        [Description("Progress Min")]
        [Category("Progress")]
        [DefaultValue(0)]
        public int MinValue
        {
            get
            {
                return this.minValue;
            }
        }

        /// <summary>
        /// Pointer x and display value at the mouse press. Drag moves are measured relative to them
        /// rather than as absolute positions.
        /// </summary>
        private int dragStartX;
        private long dragStartValue;
        private Bitmap progressBackImage;
        /// <summary>
        /// 获取或设置进度未充满的背景图片
        /// </summary>
        [Browsable(true)]
        [Description("Unfinished progress needs pictures")]
        [Category("Shape")]
        [DefaultValue(true)]
        public Bitmap ProgressBackImage
        {
            set
            {
                this.progressBackImage = value;
            }
            get
            {
                return this.progressBackImage;
            }
        }

        private int progressHeight;
        /// <summary>
        /// 获取或设置进度的高度
        /// </summary>
        public int ProgressHeight
        {
            get
            {
                return this.progressHeight;
            }
            // Setting a positive height when ForeImage is wider than the bar and the width is also
            // positive replaces ForeImage with a thumbnail scaled to width by height. A narrower
            // image, or no image, is left unchanged.
            set
            {
                this.progressHeight = value;
                if (this.progressHeight > 0)
                {
                    if (this.ForeImage != null)
                    {
                        if (this.ForeImage.Width <= this.progressWidth)
                            return;
                    }
                    else
                        return;

                    if (this.progressWidth > 0)
                        this.ForeImage = (Bitmap)this.ForeImage.GetThumbnailImage(this.progressWidth, this.progressHeight, null, new IntPtr());
                }
                else
                    return;
            }
        }

        private int progressWidth;
        /// <summary>
        /// 获取或设置进度的宽度
        /// </summary>
        public int ProgressWidth
        {
            get
            {
                return this.progressWidth;
            }
            // Mirrors ProgressHeight. A positive width shrinks a wider ForeImage to the current
            // bar size, provided the height is positive.
            set
            {
                this.progressWidth = value;
                if (this.progressWidth > 0)
                {
                    if (this.ForeImage != null)
                    {
                        if (this.ForeImage.Width <= this.progressWidth)
                            return;
                    }
                    else
                        return;

                    if (this.progressHeight > 0)
                        this.ForeImage = (Bitmap)this.ForeImage.GetThumbnailImage(this.progressWidth, this.progressHeight, null, new IntPtr());
                }
                else
                    return;
            }
        }

        private long progressValue;
        /// <summary>
        /// 获取或设置当前进度值
        /// </summary>
        [Browsable(true)]
        [Description("Current progress value")]
        [Category("Progress")]
        [DefaultValue(0)]
        public long Value
        {
            // Clamps into MinValue..MaxValue before storing. For example, 150 with MaxValue 100
            // becomes 100 and -5 becomes 0.
            set
            {
                if (value > this.MaxValue)
                    value = this.MaxValue;

                if (value < this.MinValue)
                    value = this.MinValue;

                this.progressValue = value;
                if (!this.isDragging)
                    this.SetDisplayValue(this.progressValue);
                //发出值改变事件通知
                if (this.ValueChanged != null)
                    this.ValueChanged(this, new EventArgs());
            }
            get
            {
                return this.progressValue;
            }
        }

        private Color valueBtnColor;
        /// <summary>
        /// 获取或设置控件值按钮背面的颜色
        /// </summary>
        [Browsable(true)]
        [Description("Progress button color")]
        [Category("Shape")]
        [DefaultValue(true)]
        public Color ValueBtnColor
        {
            set
            {
                this.valueBtnColor = value;
            }
            get
            {
                return this.valueBtnColor;
            }
        }

        /// <summary>
        /// The image currently drawn for the handle, picked by UpdateValueBtnImage from the four
        /// state images.
        /// </summary>
        private Bitmap valueBtnImage;
        public Bitmap ValueBtnImage
        {
            // Changing the image changes the handle size. The rectangle is recomputed first for
            // the redraw, and SetElementSize updates the margins. Only the new rectangle is
            // invalidated.
            set
            {
                if (this.valueBtnImage != value)
                {
                    this.valueBtnImage = value;
                    this.BtnRectangleChanged(this, new EventArgs());
                    this.SetElementSize();
                    this.Invalidate(this.ValueBtnRectangle);
                }
            }
            get
            {
                return this.valueBtnImage;
            }
        }

        /// <summary>
        /// Also used as the hit area for hover detection in OnMouseMove.
        /// </summary>
        private Rectangle valueBtnRectangle;
        /// <summary>
        /// 获取或设置显示值按钮的矩形区域
        /// </summary>
        public Rectangle ValueBtnRectangle
        {
            set
            {
                this.valueBtnRectangle = value;
            }
            get
            {
                return this.valueBtnRectangle;
            }
        }

        private Bitmap valueImageBtnDefault;
        /// <summary>
        /// 获取或设置显示值按钮的图片(默认)
        /// </summary>
        [Browsable(true)]
        [Description("Progress button image (default)")]
        [Category("Shape")]
        [DefaultValue(true)]
        public Bitmap ValueImageBtnDefault
        {
            set
            {
                if (this.valueImageBtnDefault != value)
                {
                    this.valueImageBtnDefault = value;
                    this.UpdateValueBtnImage();
                }
            }
            get
            {
                return this.valueImageBtnDefault;
            }
        }

        private Bitmap valueImageBtnDisabled;
        /// <summary>
        /// 获取或设置显示值按钮的图片(禁用)
        /// </summary>
        [Browsable(true)]
        [Description("Progress button image (disabled)")]
        [Category("Shape")]
        [DefaultValue(true)]
        public Bitmap ValueImageBtnDisabled
        {
            set
            {
                if (this.valueImageBtnDisabled != value)
                {
                    this.valueImageBtnDisabled = value;
                    this.UpdateValueBtnImage();
                }
            }
            get
            {
                return this.valueImageBtnDisabled;
            }
        }

        private Bitmap valueImageBtnDown;
        /// <summary>
        /// 获取或设置显示值按钮的图片(鼠标按下)
        /// </summary>
        [Browsable(true)]
        [Description("Progress button picture (mouse button pressed)")]
        [Category("Shape")]
        [DefaultValue(true)]
        public Bitmap ValueImageBtnDown
        {
            set
            {
                if (this.valueImageBtnDown != value)
                {
                    this.valueImageBtnDown = value;
                    this.UpdateValueBtnImage();
                }
            }
            get
            {
                return this.valueImageBtnDown;
            }
        }

        private Bitmap valueImageBtnOn;
        /// <summary>
        /// 获取或设置显示值按钮的图片(鼠标上)
        /// </summary>
        [Browsable(true)]
        [Description("Progress button image (a button on the mouse)")]
        [Category("Shape")]
        [DefaultValue(true)]
        public Bitmap ValueImageBtnOn
        {
            set
            {
                if (this.valueImageBtnOn != value)
                {
                    this.valueImageBtnOn = value;
                    this.UpdateValueBtnImage();
                }
            }
            get
            {
                return this.valueImageBtnOn;
            }
        }

        private long displayValue;
        private long GetDisplayValue()
        {
            return this.displayValue;
        }

        /// <summary>
        /// Clamps the same way as Value, repositions the handle and repaints the whole control,
        /// since the filled width changes too.
        /// </summary>
        private void SetDisplayValue(long value)
        {
            if (value < this.MinValue)
                value = this.MinValue;

            if (value > this.MaxValue)
                value = this.MaxValue;

            this.displayValue = value;
            this.BtnRectangleChanged(this, new EventArgs());
            this.Invalidate();
        }
        #endregion

        #region 方法...

        private void InitControl(object sender, EventArgs e)
        {
            this.SetElementSize();
        }

        /// <summary>
        /// Picks the handle image by priority. The disabled image wins whenever the control is
        /// disabled. Otherwise the down image is used when the pointer is over the handle and
        /// inside the control while pressed and dragging, the hover image when only the pointer
        /// conditions hold, and the default image in every other case.
        /// </summary>
        private void UpdateValueBtnImage()
        {
            if (this.Enabled == false)
            {
                this.ValueBtnImage = this.ValueImageBtnDisabled;
                return;
            }

            if (this.GetMouseOnButton() && this.isMouseIn)
            {
                if (this.GetMouseDown() && this.isDragging)
                    this.ValueBtnImage = this.ValueImageBtnDown;
                else
                    this.ValueBtnImage = this.ValueImageBtnOn;
            }
            else
                this.ValueBtnImage = this.ValueImageBtnDefault;
        }

        /// <summary>
        /// With no background image, the top margin comes from the current ProgressHeight. With
        /// Height 14 and ProgressHeight 6, the margin is (14-6)/2 = 4 and the height stays 14-8 =
        /// 6. With a background image 8 pixels tall, the margin is 3 and ProgressHeight becomes 8.
        /// The left margin is half the handle width, or half the control height when no image is
        /// set.
        /// </summary>
        private void SetElementSize()
        {
            this.elementOffsetY = (this.ProgressBackImage == null ? (this.Height - this.ProgressHeight) / 2 : (this.Height - this.ProgressBackImage.Height) / 2);
            if (this.ValueBtnImage != null)
                this.elementOffsetX = this.ValueBtnImage.Width / 2;
            else
                this.elementOffsetX = this.Height / 2;
            // Setting these two properties may also shrink ForeImage through their setters.
            this.ProgressWidth = this.Width - this.elementOffsetX * 2;
            this.ProgressHeight = this.Height - this.elementOffsetY * 2;
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            // Keeps the handle image in step with the enabled state, for example to switch to the
            // disabled image.
            this.UpdateValueBtnImage();
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (this.CanChangeProgressByMouse)
            {
                // A click jumps straight to the value under the pointer, scaled over the whole
                // control width rather than the bar. With Width 100 and MaxValue 100, a click at x
                // 30 gives 30. Value itself is not changed until release.
                this.SetDisplayValue((long)Math.Round((double)(this.MaxValue * e.X) / Width));
                this.isDragging = true;
                this.SetMouseDown(true);
                // Recorded after the jump, so later moves are measured from the clicked point.
                this.dragStartX = e.X;
                this.dragStartValue = this.GetDisplayValue();
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            this.isMouseIn = true;
            this.Invalidate();
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            this.isMouseIn = false;
            this.SetMouseOnButton(false);
            this.Invalidate();
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            // A non-negative result from FunApi.GetKeyState for the left button is treated as the
            // button no longer being held. The drag is then ended as though a mouse-up had
            // arrived, which covers a release that OnMouseUp did not receive.
            if (FunApi.GetKeyState(VirtualKeyCodes.VK_LBUTTON) > -1)
                this.OnMouseUp(e);

            // The hit test includes the right and bottom edges of the handle rectangle.
            if (e.X >= this.ValueBtnRectangle.X
                && e.X <= (this.ValueBtnRectangle.X + this.ValueBtnRectangle.Width)
                && e.Y >= this.ValueBtnRectangle.Y
                && e.Y <= (this.ValueBtnRectangle.Y + this.ValueBtnRectangle.Height))
            {
                this.SetMouseOnButton(true);
                if (this.isDragging)
                    this.SetMouseDown(true);
            }
            else if (this.GetMouseOnButton())
                this.SetMouseOnButton(false);

            if (this.isDragging)
            {
                // Converts pixel movement into value using the bar width. With ProgressWidth 86
                // and MaxValue 100, a move of 43 pixels adds 50 to the start value, and
                // SetDisplayValue clamps the result.
                var valueOnProgress = (double)(this.MaxValue * (e.X - this.dragStartX)) / this.ProgressWidth;
                this.SetDisplayValue((long)Math.Round(valueOnProgress + this.dragStartValue));
                if (this.AlwayChangeValue)
                    this.Value = this.GetDisplayValue();
            }

            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            // Only a release that ends a drag commits anything. DragValueChanged is raised before
            // Value is assigned, so its handlers still read the old Value, and ValueChanged
            // follows.
            if (this.isDragging)
            {
                this.SetMouseDown(false);
                this.isDragging = false;
                if (this.DragValueChanged != null)
                    this.DragValueChanged(this, new ProgressDragValueChangedEventArgs(this.GetDisplayValue()));
                this.Value = this.GetDisplayValue();
            }
            base.OnMouseUp(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // The background image is stretched to the bar area. Without one, the bar area is
            // filled with BackColor.
            if (this.ProgressBackImage != null)
                e.Graphics.DrawImage(this.ProgressBackImage, this.elementOffsetX, this.elementOffsetY, this.ProgressWidth, this.ProgressHeight);
            else
                e.Graphics.FillRectangle(new SolidBrush(this.BackColor), this.elementOffsetX, this.elementOffsetY, this.ProgressWidth, this.ProgressHeight);
            if (this.ForeImage != null && this.GetDisplayValue() != 0 && this.MaxValue != 0)
            {
                // A foreground image narrower than the bar is stretched to the filled width. A
                // wider one is cropped instead, drawing its leftmost pixels at their own size up
                // to the filled width.
                if (this.ForeImage.Width < this.ProgressWidth)
                    e.Graphics.DrawImage(this.ForeImage, this.elementOffsetX, this.elementOffsetY, (int)(this.ProgressWidth * this.GetDisplayValue() / this.MaxValue), this.ProgressHeight);
                else
                    e.Graphics.DrawImage(this.ForeImage, new Rectangle(this.elementOffsetX, this.elementOffsetY, (int)(this.ProgressWidth * this.GetDisplayValue() / this.MaxValue), this.ProgressHeight), 0f, 0f, (this.ProgressWidth * this.GetDisplayValue()) / this.MaxValue, this.ForeImage.Height, GraphicsUnit.Pixel);
            }
            else
                e.Graphics.FillRectangle(new SolidBrush(this.ForeColor), this.elementOffsetX, this.elementOffsetY, checked((this.ProgressWidth * this.GetDisplayValue()) / this.MaxValue), this.ProgressHeight);
            // Without an image, the handle is drawn as a circle in ValueBtnColor inside its square
            // rectangle.
            if (this.AlwayShowProgressBtn || this.isMouseIn)
            {
                if (this.ValueBtnImage != null)
                    e.Graphics.DrawImage(this.ValueBtnImage, this.ValueBtnRectangle);
                else
                    e.Graphics.FillEllipse(new SolidBrush(this.ValueBtnColor), this.ValueBtnRectangle);
            }
        }
        #endregion
    }
}
