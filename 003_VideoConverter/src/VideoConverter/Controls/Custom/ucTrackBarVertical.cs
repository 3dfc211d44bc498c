/*
 * A vertical slider drawn by hand, holding an integer Value that is always kept within MinValue
 * and MaxValue. Mouse presses and drags turn a pixel row into a value through SelectValue, and the
 * wheel moves the value by Step. Every change to the value, the range or the size recomputes
 * _m_ValuePosition through queryPosition. OnPaint reads that row to split the bar into a dark
 * upper part and a coloured lower part, with a line drawn across the marker. ValueChanged is
 * raised only when the clamped value actually changes.
 */
using Framework.Extension;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace VideoConverter.Controls.Custom
{
    [DefaultEvent(nameof(ValueChanged))]
    [DefaultProperty(nameof(Value))]
    public class ucTrackBarVertical : UserControl
    {
        ////////
        ////Variable
        ////
        #region Variable
        public event EventHandler ValueChanged;

        /// <summary>
        /// These brushes and the pen are static, so every instance of the control shares them.
        /// </summary>
        static readonly Brush brushBackColor = new SolidBrush(Color.FromArgb(42, 40, 40));
        static readonly Brush brushItemValue = new SolidBrush(Color.FromArgb(249, 116, 95));
        static readonly Pen penLine = new Pen(Color.FromArgb(223, 223, 223), 4);

        /// <summary>
        /// Pixel row of the marker, kept in 0..Height-1. Row 0 is the top, which stands for
        /// MaxValue.
        /// </summary>
        int _m_ValuePosition;
        internal int _m_ValuePosition_ { get { return _m_ValuePosition; } }

        [DefaultValue(100)]
        public int MaxValue
        {
            get { return _maxValue; }
            set
            {
                if (_maxValue != value)
                {
                    _maxValue = value;
                    // Assigning the current value again clamps it into the new range.
                    // queryPosition is still called after it, because the Value setter returns
                    // early when the clamped value is unchanged, yet the row still has to move for
                    // the new range.
                    Value = _value;
                    queryPosition();
                    Invalidate();
                }
            }
        }
        [DefaultValue(0)]
        public int MinValue
        {
            get { return _minValue; }
            set
            {
                if (_minValue == value)
                    return;

                _minValue = value;
                Value = _value;
                queryPosition();
                Invalidate();
            }
        }
        [DefaultValue(10)]
        public int Step { get { return _step; } set { _step = value; } }
        [DefaultValue(1)]
        public int Value
        {
            get { return _value; }
            set
            {
                int newValue;
                // With a range of 0..100, assigning 130 gives 100 and assigning -5 gives 0.
                if (value > MaxValue)
                    newValue = MaxValue;
                else if (value < MinValue)
                    newValue = MinValue;
                else
                    newValue = value;

                // Returning here keeps repeated drag or wheel input from raising ValueChanged when
                // the value has not moved.
                if (_value == newValue)
                    return;

                _value = newValue;
                queryPosition();
                Invalidate();
                ValueChanged.Raise(this, EventArgs.Empty);
            }
        }

        Point _startDragPoint;
        bool _isDraging;
        int _value;
        int _maxValue;
        int _minValue;
        int _step;
        #endregion

        #region Constructor&Distructor
        /// <summary>
        /// Constructor&Distructor
        /// </summary>
        public ucTrackBarVertical()
        {
            // The fields are set directly so that no setter logic or event runs while the control
            // is being built. _minValue keeps its default of 0.
            _maxValue = 100;
            _startDragPoint = Point.Empty;
            _value = 1;

            InitializeComponent();

            Step = 10;
        }
        #endregion

        ////////
        ////Windows Form Component
        ////
        #region Windows Form Component
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) { components.Dispose(); }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new System.Drawing.SizeF(192F, 192F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Size = new System.Drawing.Size(8, 150);
            this.Cursor = Cursors.Hand;
            this.DoubleBuffered = true;
            this.Margin = new System.Windows.Forms.Padding(0);
            this.Name = "ucTrackBarVertical";
            this.ResumeLayout(false);
        }
        #endregion

        ////////
        ////Function
        ////
        #region Function
        void SelectValue(Point p)
        {
            // Points at or below the bottom row give MinValue, and points at or above the top give
            // MaxValue. For Height 150 and p.Y 74, ty is 75, and 75/150 × 100 rounds to 50.
            if (p.Y < this.Height - 1)
            {
                if (p.Y > 0)
                {
                    int ty = Height - 1 - p.Y;
                    Value = (int)Math.Round(MinValue + ty / (float)Height * (MaxValue - MinValue));
                }
                else
                {
                    Value = MaxValue;
                }
            }
            else
            {
                Value = MinValue;
            }
        }
        #endregion

        ////////
        ////Overload Function
        ////
        #region Overload Function
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            // The press updates the value at once, and the drag state lets OnMouseMove keep
            // tracking until the button is released.
            _isDraging = true;
            _startDragPoint = e.Location;
            SelectValue(e.Location);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);

            if (!_isDraging) { return; }
            SelectValue(e.Location);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            _isDraging = false;
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);

            // The wheel is ignored during a drag so it cannot fight the pointer. A Delta of zero
            // leaves the value unchanged.
            if (_isDraging) { return; }
            if (e.Delta > 0)
                Value = Value + Step;
            else if (e.Delta < 0)
                Value = Value - Step;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var padding = Padding;
            // The bar is half the padded width and is offset by a quarter of it, which centres it.
            // For Width 8 with no padding, the bar is 4 wide and starts at x 2.
            var itemValueWidth = (float)(Width - padding.Horizontal) / 2;
            var itemValueLeft = itemValueWidth / 2;

            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
            var ItemBoundsY = _m_ValuePosition_ + 1;
            e.Graphics.FillRectangle(brushBackColor, padding.Left + itemValueLeft, 0, itemValueWidth, ItemBoundsY);
            e.Graphics.FillRectangle(brushItemValue, padding.Left + itemValueLeft, ItemBoundsY, itemValueWidth, Height - 1 - ItemBoundsY);
            e.Graphics.ResetClip();
            // The marker line spans the full control width rather than just the bar.
            e.Graphics.DrawLine(penLine, 0, ItemBoundsY, Width, ItemBoundsY);
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            queryPosition();
        }
        #endregion

        ////////
        ////Function
        ////
        #region Function
        void queryPosition()
        {
            // With range 0..100, Value 50 and Height 150, position is 75 and the row is
            // 150-1-75=74, matching the SelectValue mapping.
            int position = (int)Math.Round((float)(Value - MinValue) / (MaxValue - MinValue) * this.Height);

            _m_ValuePosition = this.Height - 1 - position;

            // Value equal to MaxValue gives position Height and row -1, so it is clamped to 0.
            if (_m_ValuePosition < 0)
            {
                _m_ValuePosition = 0;
            }
            else if (_m_ValuePosition > this.Height - 1)
            {
                _m_ValuePosition = this.Height - 1;
            }
        }
        #endregion
    }
}
