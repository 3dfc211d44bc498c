/*
 * A numeric spin box for any struct value type: a text box with two image buttons, laid out either
 * stacked vertically or side by side. Typed and committed text, button presses, held buttons and
 * mouse-wheel turns all end in the Value setter. That setter clamps the value to MinValue and
 * MaxValue, stores it through SetValue, raises PropertyChanged and ValueChanged, and rewrites the
 * text unless the user is typing. Child controls are built once in OnCreateControl, so layout
 * properties must be set before the control is created. Arithmetic on TValue goes through dynamic
 * because the generic type has no operators.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq.Expressions;
using System.Runtime.CompilerServices;
using System.Timers;
using System.Windows.Forms;

using Microsoft.VisualBasic.CompilerServices;

using Framework.Extension;
using Framework.SystemEx;

namespace VideoConverter.Controls.Custom
{
    /// <summary>
    /// TValue must be a struct implementing IConvertible and the comparison and formatting
    /// interfaces. Convert.ChangeType, used for every conversion here, relies on IConvertible.
    /// </summary>
    [CLSCompliant(false)]
    public class UpDownBox<TValue> : UserControl, INotifyPropertyChanged where TValue: struct, IComparable,
                                                                                IFormattable, IConvertible,
                                                                                IComparable<TValue>, IEquatable<TValue>
    {
        /// <summary>Creates the inner text box and tooltip; a step of one, drawn at 96 DPI.</summary>
        public UpDownBox()
        {
            // The container owns the ToolTip, so disposing the container in Dispose also releases
            // the tooltip.
            this.components = new Container();
            this.ToolTip = new ToolTip(this.components);
            // The text box is assigned here because the field is readonly. It is configured, wired
            // and placed only in OnCreateControl.
            this.TextBoxContent = new TextBoxEx();
            this.scaleFactor = new PointF(1f, 1f);
            // The literal 1 is converted to TValue, so the default step is 1 for an int and 1.0
            // for a double.
            this.increment = (TValue)Convert.ChangeType(1, typeof(TValue), CultureInfo.InvariantCulture);
        }

        #region Events

        #region PropertyChanged

        /// <summary>
        /// Only the ReadOnly and Value setters raise this, through OnPropertyChanged.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        #endregion PropertyChanged

        #region ValueChanged

        /// <summary>
        /// Raised after PropertyChanged, carrying the clamped value, and only when the stored value
        /// actually changed. SetValueNoChanged never raises it.
        /// </summary>
        public event EventHandler<DataEventArgs<TValue>> ValueChanged;

        #endregion ValueChanged

        #endregion Events

        #region Properties

        #region BorderColor

        /// <summary>
        /// Bound in OnCreateControl to the outer panel, the content panel and both buttons.
        /// </summary>
        private Color borderColor;

        public Color BorderColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.borderColor;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.borderColor = value;
            }
        }

        #endregion

        #region CornerRadius

        /// <summary>
        /// Read only in OnCreateControl and split there. The outer panel takes all four corners,
        /// the content panel the two left ones, the up button RightTop and the down button
        /// RightBottom.
        /// </summary>
        private ArcRadiusF cornerRadius;

        public ArcRadiusF CornerRadius
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.cornerRadius;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.cornerRadius = value;
            }
        }

        #endregion

        #region DefaultSize

        protected override Size DefaultSize
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // 160 by 25 pixels is used when the designer or caller gives no size.
                Size size = default(Size);
                size.Height = 25;
                size.Width = 160;
                return size;
            }
        }

        #endregion

        #region DisableBackColor

        private Color disableBackColor;

        public Color DisableBackColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.disableBackColor;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.disableBackColor = value;
            }
        }

        #endregion

        #region DownBackColor

        /// <summary>
        /// DisableBackColor, DownBackColor, HoverBackColor and NormalBackColor are each bound to
        /// the same-named property of both buttons.
        /// </summary>
        private Color downBackColor;

        public Color DownBackColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.downBackColor;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.downBackColor = value;
            }
        }

        #endregion

        #region HoverBackColor

        private Color hoverBackColor;

        public Color HoverBackColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.hoverBackColor;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.hoverBackColor = value;
            }
        }

        #endregion

        #region ImageArrowDown

        /// <summary>
        /// When null, built-in arrows chosen by Orientation are used. When set, this one image
        /// serves as the down button's normal, hover and pressed image.
        /// </summary>
        private Image imageArrowDown;

        public Image ImageArrowDown
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.imageArrowDown;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.imageArrowDown = value;
            }
        }

        #endregion

        #region ImageArrowUp

        /// <summary>
        /// When set, this one image serves as the up button's normal, hover and pressed image.
        /// Otherwise the built-in arrows follow Orientation.
        /// </summary>
        private Image imageArrowUp;

        public Image ImageArrowUp
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.imageArrowUp;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.imageArrowUp = value;
            }
        }

        #endregion

        #region Increment

        /// <summary>
        /// A button press, a wheel notch and repeat ticks 5 to 24 move by this amount. Later ticks
        /// of a hold use 5, 20 or 100 times it.
        /// </summary>
        private TValue increment;

        public TValue Increment
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.increment;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.increment = value;
            }
        }

        #endregion

        #region MaxValue

        /// <summary>
        /// Upper bound for the clamp in the Value setter, and the result Offset gives when an
        /// upward step overflows TValue. The field starts at default(TValue), that is zero.
        /// </summary>
        private TValue maxValue;

        public TValue MaxValue
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.maxValue;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.maxValue = value;
            }
        }

        #endregion

        #region MinValue

        /// <summary>
        /// Lower bound for the clamp, and the result Offset gives when a downward step overflows
        /// TValue. The field starts at zero.
        /// </summary>
        private TValue minValue;

        public TValue MinValue
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.minValue;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.minValue = value;
            }
        }

        #endregion

        #region NormalBackColor

        private Color normalBackColor;

        public Color NormalBackColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.normalBackColor;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.normalBackColor = value;
            }
        }

        #endregion

        #region Orientation

        /// <summary>
        /// Vertical stacks the up and down buttons in a column on the right. Any other value puts
        /// the down button on the left and the up button on the right. Read only when the control
        /// is created.
        /// </summary>
        private Orientation orientation;

        public Orientation Orientation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.orientation;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.orientation = value;
            }
        }

        #endregion

        #region ReadOnly

        private bool readOnly;

        public bool ReadOnly
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.readOnly;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.readOnly = value;
                // ReadOnly is bound to the inner text box, and this event lets that binding see
                // the change. The input handlers check the text box's ReadOnly; Step does not, so
                // buttons and wheel still change the value.
                this.OnPropertyChanged(() => this.ReadOnly);
           }
        }

        #endregion

        #region SetValueOnTextChanged

        /// <summary>
        /// When true, every text edit is parsed and committed at once instead of waiting for Enter
        /// or focus loss.
        /// </summary>
        private bool setValueOnTextChanged;

        public bool SetValueOnTextChanged
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.setValueOnTextChanged;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.setValueOnTextChanged = value;
            }
        }

        #endregion

        #region ShowFocusCues

        protected override bool ShowFocusCues
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Returning false stops the control from drawing a focus rectangle.
                return false;
            }
        }

        #endregion

        #region ToolTip

        /// <summary>
        /// Owned by components, so it is released in Dispose.
        /// </summary>
        protected readonly ToolTip ToolTip;

        #endregion

        #region TextBoxContent

        protected readonly TextBoxEx TextBoxContent;

        #endregion

        #region Value

        /// <summary>
        /// Written only through SetValue.
        /// </summary>
        private TValue currentValue;

        public TValue Value
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.currentValue;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                TValue value2 = value.Clamp(this.MinValue, this.MaxValue);
                // Skips the store and both events when nothing changes. For example, pressing up
                // while already at MaxValue clamps back to the same value and raises nothing.
                if (!this.currentValue.Equals(value2))
                {
                    this.SetValue(value2);
                    this.OnPropertyChanged(() => this.Value);
                    this.ValueChanged?.Invoke(this, new DataEventArgs<TValue>(this.Value));
                }
                // While focus is in the text box, the typed text stays as it is. Otherwise the
                // text is reformatted even when the value did not change. Typing 150 with MaxValue
                // 100 shows "100" once focus leaves.
                if (!this.isEditing)
                {
                    this.Text = this.Format(this.Value);
                }
            }
        }

        #endregion

        #endregion Properties

        #region Methods

        [MethodImpl(MethodImplOptions.NoInlining), SpecialName]
        private void RefreshText(object sender, EventArgs args)
        {
            // Has the EventHandler signature, so it can be attached to any event to re-show the
            // current value.
            this.Text = this.Format(this.Value);
        }

        [MethodImpl(MethodImplOptions.NoInlining), SpecialName]
        private void TextBoxContent_KeyPress(object sender, KeyPressEventArgs args)
        {
            TextBox textBox = sender as TextBox;
            if (textBox != null && !textBox.ReadOnly)
            {
                char keyChar = args.KeyChar;
                // Enter or newline commits the text at once. Focus stays in the box, so isEditing
                // is still true and the typed text is not reformatted yet.
                if (keyChar == '\r' || keyChar == '\n')
                {
                    this.Value = this.Truncate(this.Parse(textBox.Text));
                    // Marking the key handled keeps the character out of the text box.
                    args.Handled = true;
                    return;
                }
                // Every other key is swallowed unless KeyPressCanUse accepts it.
                args.Handled = !this.KeyPressCanUse(args.KeyChar);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining), SpecialName]
        private void TextBoxContent_Enter(object sender, EventArgs args)
        {
            // Enter and Leave bracket the time focus is in the box. isEditing stops the Value
            // setter from overwriting text in the middle of typing.
            this.isEditing = true;
        }

        [MethodImpl(MethodImplOptions.NoInlining), SpecialName]
        private void TextBoxContent_Leave(object sender, EventArgs args)
        {
            this.isEditing = false;
        }

        [MethodImpl(MethodImplOptions.NoInlining), SpecialName]
        private void TextBoxContent_Validated(object sender, EventArgs args)
        {
            TextBox textBox = sender as TextBox;
            if (textBox != null && !textBox.ReadOnly)
            {
                try
                {
                    // Validated follows Leave, so isEditing is already false here and the
                    // committed value is written back formatted. Parse returns zero instead of
                    // throwing, so anything caught comes from Truncate, the setter or its event
                    // handlers.
                    this.Value = this.Truncate(this.Parse(textBox.Text));
                }
                catch
                {   // ignored
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining), SpecialName]
        private void TextBoxContent_TextChanged(object sender, EventArgs args)
        {
            TextBox textBox = sender as TextBox;
            if (textBox != null && this.SetValueOnTextChanged && !textBox.ReadOnly)
            {
                try
                {
                    // Runs on every keystroke when SetValueOnTextChanged is set. isEditing is true
                    // while typing, so the setter does not rewrite the text under the caret.
                    this.Value = this.Truncate(this.Parse(textBox.Text));
                }
                catch
                {   // ignored
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining), SpecialName]
        private void RepeatTimer_Elapsed(object sender, ElapsedEventArgs args)
        {
            checked
            {
                // Counts 100 ms ticks since the button was pressed. MouseUp resets it to zero.
                this.repeatCount += 1L;
                // repeatStep and repeatPositive are the step and direction stored by the last Step
                // call, so the direction and size stay fixed for the whole hold. Changing Increment
                // mid-hold takes effect only on the next press.
                dynamic step = this.repeatStep;
                // Worked hold with Increment 1: the press gives +1, ticks 5 to 24 give 20 × 1, and
                // ticks 25 to 30 give 6 × 5. After three seconds the value has moved by 51 before
                // clamping.
                if (this.repeatCount > 64L)
                {
                    // A sum outside TValue's range makes ChangeType throw OverflowException, which
                    // Offset turns into MaxValue or MinValue. For a byte value of 200, a step of
                    // 100 gives 300, which becomes 255 before the Value setter clamps it.
                    this.Value = this.Truncate(this.Offset(() => step * 100));
                }
                else if (this.repeatCount > 44L)
                {
                    this.Value = this.Truncate(this.Offset(() => step * 20));
                }
                else if (this.repeatCount > 24L)
                {
                    this.Value = this.Truncate(this.Offset(() => step * 5));
                }
                else if (this.repeatCount > 4L)
                {
                    // Ticks 1 to 4 match no branch. This gives a pause of about 400 ms between the
                    // first step and auto-repeat.
                    this.Value = this.Truncate(this.Offset(() => step));
                }
            }
        }

        /// <summary>
        /// Moves Value by one Increment in the given direction and records step and direction for the
        /// repeat timer. dynamic is used because generic TValue has no arithmetic operators.
        /// Example: Increment 0.5 on a double, Value 2.0: up gives 2.5 and down gives 1.5, each
        /// then clamped.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining), SpecialName]
        private void Step(bool positive)
        {
            checked
            {
                // Offset reads repeatPositive to choose adding or subtracting, so it must be set
                // before Offset runs.
                this.repeatPositive = positive;
                this.repeatStep = this.Increment;
                dynamic step = this.repeatStep;
                // Value then clamps the result to MinValue and MaxValue.
                this.Value = this.Truncate(this.Offset(() => step));
            }
        }

        /// <summary>
        /// Adds or subtracts the given step from Value in the recorded direction. A result outside
        /// TValue's range gives MaxValue or MinValue.
        /// </summary>
        private TValue Offset(Func<object> delta)
        {
            try
            {
                checked
                {
                    // Dynamic operations inside a checked block are bound as checked. An int Value
                    // near int.MaxValue plus a step therefore throws OverflowException instead of
                    // wrapping.
                    dynamic value = this.Value;
                    dynamic step = delta();
                    // ChangeType converts the possibly widened dynamic result back to TValue. For
                    // a byte Value 3 stepped down by 5, the result is -2, the conversion
                    // overflows, and MinValue is returned.
                    return (TValue)Convert.ChangeType(this.repeatPositive ? value + step : value - step, typeof(TValue), CultureInfo.InvariantCulture);
                }
            }
            catch (OverflowException)
            {
                // These are the control's bound properties, not the limits of the type.
                return this.repeatPositive ? this.MaxValue : this.MinValue;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnCreateControl()
        {
            // Layout is suspended while the children are built, so it is done once at
            // ResumeLayout.
            this.SuspendLayout();
            TableLayoutPanelEx tableLayoutPanelEx = new TableLayoutPanelEx();
            tableLayoutPanelEx.Dock = DockStyle.Fill;
            tableLayoutPanelEx.CornerRadius = this.CornerRadius;
            // The border is drawn on all four sides.
            tableLayoutPanelEx.BorderSides = (AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Top);
            ControlExt.AddDataBinding<TableLayoutPanelEx, Color, UpDownBox<TValue>, Color>(tableLayoutPanelEx, v => v.BorderColor, this, v => v.BorderColor, false, DataSourceUpdateMode.OnPropertyChanged);
            if (this.Orientation == Orientation.Vertical)
            {
                // Vertical layout: a 2 by 2 grid, with the text on the left spanning both rows and
                // the two buttons stacked in the narrow right column.
                tableLayoutPanelEx.RowCount = 2;
                tableLayoutPanelEx.ColumnCount = 2;
                tableLayoutPanelEx.RowStyles.Add(new RowStyle(SizeType.Percent, 100f));
                tableLayoutPanelEx.RowStyles.Add(new RowStyle(SizeType.Percent, 100f));
                tableLayoutPanelEx.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100f));
                // scaleFactor is readonly and set to (1, 1) in the constructor, so this column is
                // 20 pixels wide.
                tableLayoutPanelEx.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 20f * this.scaleFactor.X));
            }
            else
            {
                // Horizontal layout: three columns, with 22-pixel button columns around a text
                // column that takes the rest.
                tableLayoutPanelEx.ColumnCount = 3;
                // One full-height row, so the text and buttons fill the box (Mono otherwise sizes
                // an auto row from the inner panel's default 100 px height).
                tableLayoutPanelEx.RowStyles.Add(new RowStyle(SizeType.Percent, 100f));
                tableLayoutPanelEx.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 22f * this.scaleFactor.X));
                tableLayoutPanelEx.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100f));
                tableLayoutPanelEx.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 22f * this.scaleFactor.X));
            }
            this.Controls.Add(tableLayoutPanelEx);

            TextBoxEx textBoxContent = this.TextBoxContent;
            textBoxContent.Dock = DockStyle.Fill;
            textBoxContent.BorderStyle = BorderStyle.None;
            int textAlign;
            if (this.Orientation != Orientation.Vertical)
            {
                int num = 2;
                textAlign = num;
            }
            else
            {
                int num = 0;
                textAlign = num;
            }
            // 2 is HorizontalAlignment.Center and 0 is Left. Text is centered between the side
            // arrows and left-aligned in the vertical layout.
            textBoxContent.TextAlign = (HorizontalAlignment)textAlign;
            ((TextBoxBase)this.TextBoxContent).AutoSize = true;
            // These handlers drive commit and editing state: KeyPress commits on Enter, Enter and
            // Leave track focus, Validated commits on focus loss, and TextChanged commits while
            // typing when enabled.
            textBoxContent.KeyPress += this.TextBoxContent_KeyPress;
            textBoxContent.Enter += this.TextBoxContent_Enter;
            textBoxContent.Leave += this.TextBoxContent_Leave;
            textBoxContent.Validated += this.TextBoxContent_Validated;
            textBoxContent.TextChanged += this.TextBoxContent_TextChanged;
            // These tie the text box's BackColor, ForeColor, ReadOnly, Font and Text to this
            // control's properties. Through the Text binding, the Value setter can write this.Text
            // and have it appear in the box.
            ControlExt.AddDataBinding<TextBoxEx, Color, UpDownBox<TValue>, Color>(this.TextBoxContent, v => v.BackColor, this, v => v.BackColor, false, DataSourceUpdateMode.OnPropertyChanged);
            ControlExt.AddDataBinding<TextBoxEx, Color, UpDownBox<TValue>, Color>(this.TextBoxContent, v => v.ForeColor, this, v => v.ForeColor, false, DataSourceUpdateMode.OnPropertyChanged);
            ControlExt.AddDataBinding<TextBoxEx, bool, UpDownBox<TValue>, bool>(this.TextBoxContent, v => v.ReadOnly, this, v => v.ReadOnly, false, DataSourceUpdateMode.OnPropertyChanged);
            ControlExt.AddDataBinding<TextBoxEx, Font, UpDownBox<TValue>, Font>(this.TextBoxContent, v => v.Font, this, v => v.Font, true, DataSourceUpdateMode.OnPropertyChanged);
            ControlExt.AddDataBinding<TextBoxEx, string, UpDownBox<TValue>, string>(this.TextBoxContent, v => v.Text, this, v => v.Text, true, DataSourceUpdateMode.OnPropertyChanged);

            // Three rows: the auto-sized middle row holds the text box, and the two 100% rows
            // share the space left over. This keeps the text vertically centered in a box taller
            // than one line.
            TableLayoutPanelEx contentPanel = new TableLayoutPanelEx();
            contentPanel.Dock = DockStyle.Fill;
            // Only the left corners are rounded here, because the right corners belong to the
            // buttons.
            contentPanel.CornerRadius = new ArcRadiusF(this.CornerRadius.LeftTop, 0f, this.CornerRadius.LeftBottom, 0f);
            contentPanel.RowCount = 3;
            contentPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 100f));
            contentPanel.RowStyles.Add(new RowStyle(SizeType.AutoSize));
            contentPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 100f));
            ControlExt.AddDataBinding<TableLayoutPanelEx, Color, UpDownBox<TValue>, Color>(contentPanel, v => v.BorderColor, this, v => v.BorderColor, false, DataSourceUpdateMode.OnPropertyChanged);
            contentPanel.Controls.Add(this.TextBoxContent, 0, 1);
            if (this.Orientation == Orientation.Vertical)
            {
                tableLayoutPanelEx.Controls.Add(contentPanel, 0, 0);
                // Spans both rows so the text sits beside both stacked buttons.
                tableLayoutPanelEx.SetRowSpan(contentPanel, 2);
            }
            else
            {
                tableLayoutPanelEx.Controls.Add(contentPanel, 1, 0);
            }

            // SynchronizingObject makes Elapsed run on this control's UI thread, so the handler
            // may set Value and Text directly.
            System.Timers.Timer repeatTimer = new System.Timers.Timer();
            repeatTimer.Interval = 100d;
            repeatTimer.SynchronizingObject = this;
            repeatTimer.Elapsed += this.RepeatTimer_Elapsed;
            // Captured by both buttons' MouseDown handlers and the mouse-wheel handler.
            Action<bool> step = this.Step;

            ImageRepeatButton upButton = new ImageRepeatButton();
            upButton.Dock = DockStyle.Fill;
            // Fixed start colors. The bindings below then tie NormalBackColor and HoverBackColor
            // to this control's properties.
            upButton.BackColor = Color.FromArgb(47, 43, 44);
            upButton.NormalBackColor = Color.FromArgb(47, 43, 44);
            upButton.HoverBackColor = Color.FromArgb(20, 18, 19);
            // The 1-pixel margins keep the surrounding border visible around the button.
            upButton.Margin = ((this.Orientation != Orientation.Vertical) ? new Padding(0, 1, 1, 1) : new Padding(0, 1, 1, 0));
            upButton.CornerRadius = new ArcRadiusF(0f, this.CornerRadius.RightTop, 0f, 0f);
            upButton.Image = Properties.Resources.ArrowUp;
            Image image = this.ImageArrowUp;
            if (image == null)
            {
                // Built-in images follow the arrow direction of the layout: up in vertical, right
                // in horizontal.
                image = ((this.Orientation != Orientation.Vertical) ? Properties.Resources.ArrowRight : Properties.Resources.ArrowUp);
            }
            upButton.NormalImage = image;
            Image image2 = this.ImageArrowUp;
            if (image2 == null)
            {
                image2 = ((this.Orientation != Orientation.Vertical) ? Properties.Resources.ArrowRightHover : Properties.Resources.ArrowUpHover);
            }
            upButton.HoverImage = image2;
            Image image3 = this.ImageArrowUp;
            if (image3 == null)
            {
                // In the horizontal layout the pressed image is the same as the hover image.
                image3 = ((this.Orientation != Orientation.Vertical) ? Properties.Resources.ArrowRightHover : Properties.Resources.ArrowUpPressed);
            }
            upButton.DownImage = image3;
            upButton.ImageAlign = ContentAlignment.MiddleCenter;
            ControlExt.AddDataBinding<ImageRepeatButton, Color, UpDownBox<TValue>, Color>(upButton, v => v.DisableBackColor, this, v => v.DisableBackColor, false, DataSourceUpdateMode.OnPropertyChanged);
            ControlExt.AddDataBinding<ImageRepeatButton, Color, UpDownBox<TValue>, Color>(upButton, v => v.NormalBackColor, this, v => v.NormalBackColor, false, DataSourceUpdateMode.OnPropertyChanged);
            ControlExt.AddDataBinding<ImageRepeatButton, Color, UpDownBox<TValue>, Color>(upButton, v => v.HoverBackColor, this, v => v.HoverBackColor, false, DataSourceUpdateMode.OnPropertyChanged);
            ControlExt.AddDataBinding<ImageRepeatButton, Color, UpDownBox<TValue>, Color>(upButton, v => v.DownBackColor, this, v => v.DownBackColor, false, DataSourceUpdateMode.OnPropertyChanged);
            ControlExt.AddDataBinding<ImageRepeatButton, Color, UpDownBox<TValue>, Color>(upButton, v => v.BorderColor, this, v => v.BorderColor, false, DataSourceUpdateMode.OnPropertyChanged);
            // A press makes one step at once, then starts the timer for repeats.
            upButton.MouseDown += delegate (object sender, MouseEventArgs args)
            {
                step(true);
                repeatTimer.Start();
            };
            // Stopping and resetting the count makes the next hold wait through the initial delay
            // again.
            upButton.MouseUp += delegate (object sender, MouseEventArgs args)
            {
                repeatTimer.Stop();
                this.repeatCount = 0L;
            };

            ImageRepeatButton downButton = new ImageRepeatButton();
            downButton.Dock = DockStyle.Fill;
            downButton.BackColor = Color.FromArgb(47, 43, 44);
            downButton.NormalBackColor = Color.FromArgb(47, 43, 44);
            downButton.HoverBackColor = Color.FromArgb(20, 18, 19);
            downButton.Margin = ((this.Orientation != Orientation.Vertical) ? new Padding(1, 1, 0, 1) : new Padding(0, 0, 1, 1));
            downButton.CornerRadius = new ArcRadiusF(0f, 0f, 0f, this.CornerRadius.RightBottom);
            Image image4 = this.ImageArrowDown;
            if (image4 == null)
            {
                image4 = ((this.Orientation != Orientation.Vertical) ? Properties.Resources.ArrowLeft : Properties.Resources.ArrowDown);
            }
            downButton.NormalImage = image4;
            Image image5 = this.ImageArrowDown;
            if (image5 == null)
            {
                image5 = ((this.Orientation != Orientation.Vertical) ? Properties.Resources.ArrowLeftHover : Properties.Resources.ArrowDownHover);
            }
            downButton.HoverImage = image5;
            Image image6 = this.ImageArrowDown;
            if (image6 == null)
            {
                image6 = ((this.Orientation != Orientation.Vertical) ? Properties.Resources.ArrowLeftHover : Properties.Resources.ArrowDownPressed);
            }
            downButton.DownImage = image6;
            downButton.ImageAlign = ContentAlignment.MiddleCenter;
            downButton.MouseDown += delegate (object sender, MouseEventArgs args)
            {
                // Same as the up button, moving in the negative direction.
                step(false);
                repeatTimer.Start();
            };
            ControlExt.AddDataBinding<ImageRepeatButton, Color, UpDownBox<TValue>, Color>(downButton, v => v.DisableBackColor, this, v => v.DisableBackColor, false, DataSourceUpdateMode.OnPropertyChanged);
            ControlExt.AddDataBinding<ImageRepeatButton, Color, UpDownBox<TValue>, Color>(downButton, v => v.NormalBackColor, this, v => v.NormalBackColor, false, DataSourceUpdateMode.OnPropertyChanged);
            ControlExt.AddDataBinding<ImageRepeatButton, Color, UpDownBox<TValue>, Color>(downButton, v => v.HoverBackColor, this, v => v.HoverBackColor, false, DataSourceUpdateMode.OnPropertyChanged);
            ControlExt.AddDataBinding<ImageRepeatButton, Color, UpDownBox<TValue>, Color>(downButton, v => v.DownBackColor, this, v => v.DownBackColor, false, DataSourceUpdateMode.OnPropertyChanged);
            ControlExt.AddDataBinding<ImageRepeatButton, Color, UpDownBox<TValue>, Color>(downButton, v => v.BorderColor, this, v => v.BorderColor, false, DataSourceUpdateMode.OnPropertyChanged);
            downButton.MouseUp += delegate (object sender, MouseEventArgs args)
            {
                repeatTimer.Stop();
                this.repeatCount = 0L;
            };

            if (this.Orientation == Orientation.Vertical)
            {
                tableLayoutPanelEx.Controls.Add(upButton, 1, 0);
                tableLayoutPanelEx.Controls.Add(downButton, 1, 1);
            }
            else
            {
                tableLayoutPanelEx.Controls.Add(upButton, 2, 0);
                // Horizontal layout: down on the left, text in the middle, up on the right.
                tableLayoutPanelEx.Controls.Add(downButton, 0, 0);
            }
            this.TextBoxContent.MouseWheel += delegate (object sender, MouseEventArgs args)
            {
                // One Increment per wheel event, upward for a positive Delta.
                step(args.Delta > 0);
                // The wheel usually acts while the text box has focus, when isEditing stops the
                // setter from refreshing the text, so the text is set here.
                this.Text = this.Format(this.Value);
            };
            this.ResumeLayout();
            base.OnCreateControl();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            // Releases the container and with it the ToolTip.
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected virtual string Format(TValue value)
        {
            // Invariant culture gives a '.' decimal separator regardless of the user's locale, so
            // a double 2.5 shows as "2.5". Parse reads it with the same culture.
            return Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected virtual bool KeyPressCanUse(char keyChar)
        {
            bool result;
            // Minus and backspace are always accepted. A decimal point is not, and since this
            // method is virtual a subclass can widen the set.
            if (keyChar == '-' || keyChar == '\b')
            {
                result = true;
            }
            else
            {
                // Every other character is accepted or refused by IsClamp over the range '0' to
                // '9'.
                result = keyChar.IsClamp('0', '9');
            }
            return result;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected void OnPropertyChanged<T>(Expression<Func<T>> propertyExpression)
        {
            // The property name is taken from the lambda, such as () => this.Value, and then
            // raised by name.
            this.OnPropertyChanged(propertyExpression.ExtractPropertyName<Func<T>>());
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected void OnPropertyChanged(string propertyName)
        {
            // The handler is copied to a local first, so a handler removed between the null check
            // and the call does not cause a null call.
            PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected virtual TValue Parse(string text)
        {
            TValue result;
            try
            {
                // The text goes through the Eval extension, and the result is converted to TValue
                // with invariant culture.
                object value = text.Eval();
                result = (TValue)((object)Convert.ChangeType(value, typeof(TValue), CultureInfo.InvariantCulture));
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                // Any failure in evaluation or conversion gives zero. The setter then clamps it,
                // so with MinValue 5 the value becomes 5. The project-error calls record the
                // exception in Visual Basic error state and then clear it.
                result = (TValue)((object)Convert.ChangeType(0, typeof(TValue), CultureInfo.InvariantCulture));
                ProjectData.ClearProjectError();
            }
            return result;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected virtual void SetValue(TValue val)
        {
            // The single place currentValue is written. A subclass can override it to react to
            // each stored value.
            this.currentValue = val;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetValueNoChanged(TValue value)
        {
            // Clamps and refreshes the text just as the Value setter does, but raises neither
            // PropertyChanged nor ValueChanged. Use it to update the display from code without
            // notifying listeners.
            TValue tValue = value.Clamp(this.MinValue, this.MaxValue);
            if (!this.currentValue.Equals(tValue))
            {
                this.SetValue(tValue);
            }
            if (!this.isEditing)
            {
                this.Text = this.Format(this.Value);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected virtual TValue Truncate(TValue value)
        {
            // Returns its input. Typed text and steps pass through it before reaching Value, but
            // SetValueNoChanged does not.
            return value;
        }

        /// <summary>
        /// True while focus is inside the text box, set by the Enter and Leave handlers.
        /// </summary>
        private bool isEditing;

        private long repeatCount;

        /// <summary>
        /// The Increment captured at the last Step, reused by every repeat tick of the hold.
        /// </summary>
        private TValue repeatStep;

        /// <summary>
        /// The direction of the last Step, read by Offset for both single steps and repeats.
        /// </summary>
        private bool repeatPositive;

        private readonly PointF scaleFactor;

        private readonly IContainer components;

        #endregion Methods
    }
}
