/*
 * Turns ImageButton into a toggle: each click on a control that is not Disabled flips a checked
 * flag, and the colors, images, text and tooltip switch between the base (unchecked) set and a
 * checked set held here. Each Get override returns the base value when unchecked. When checked, it
 * picks the checked property for the current state in the order disabled, pressed, hovered,
 * normal, then falls back to the Normal checked value, then to the base. All changes to Checked go
 * through SetChecked, which raises CheckedChanging (a handler can veto it), stores the value,
 * repaints, then raises CheckedChanged.
 */
using Framework;
using Framework.Extension;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace VideoConverter.Controls
{
    [DefaultEvent("CheckedChanged")]
    [DefaultProperty("Checked")]
    public class ImageCheckBox : ImageButton
    {
        /// <summary>
        /// Holds the CheckedChanged handlers; the event's add and remove accessors combine into and
        /// remove from this delegate by hand.
        /// </summary>
        private EventHandler _Checked;
        /// <summary>
        /// Holds the CheckedChanging handlers; any handler that sets Handled on the shared args
        /// cancels the change in OnCheckedChanging.
        /// </summary>
        private HandledEventHandler _CheckedChanging;
        public event EventHandler CheckedChanged { add { _Checked = (EventHandler)Delegate.Combine(_Checked, value); } remove { _Checked = (EventHandler)Delegate.Remove(_Checked, value); } }
        public event HandledEventHandler CheckedChanging { add { _CheckedChanging = (HandledEventHandler)Delegate.Combine(_CheckedChanging, value); } remove { _CheckedChanging = (HandledEventHandler)Delegate.Remove(_CheckedChanging, value); } }

        private bool _checked;
        /// <summary>
        /// Kept in step by the DisableBackgroundImageChecked setter (true when that image is
        /// non-null) and read by RefreshImages when the control is disabled.
        /// </summary>
        private bool _useDisableBackgroundChecked;
        private bool _useDisableImageChecked;
        private Color _disableBackColorChecked;
        private Color _disableBorderColorChecked;
        private Color _disableForeColorChecked;
        private Image _disableImageChecked;
        private Image _disableBackgroundImageChecked;
        private string _tooltipTextChecked;
        private string _tooltipText;
        private Color _normalBackColorChecked;
        private Color _normalBorderColorChecked;
        private Image _normalBackgroundImageChecked;
        private Color _normalForeColorChecked;
        private Image _normalImageChecked;
        private Color _downBackColorChecked;
        private Color _downBorderColorChecked;
        /// <summary>
        /// Backs DownBackgroundImageChecked; it stores an image despite the field name.
        /// </summary>
        private Image _downBackColorAreaChecked;
        private Color _downForeColorChecked;
        private Image _downImageChecked;
        private Color _hoverBackColorChecked;
        private Color _hoverBorderColorChecked;
        /// <summary>
        /// Backs HoverBackgroundImageChecked; it stores an image despite the field name.
        /// </summary>
        private Image _hoverBackColorAreaChecked;
        private Color _hoverForeColorChecked;
        private Image _hoverImageChecked;
        private string _textChecked;

        /// <summary>
        /// The setter always goes through SetChecked with events on, so a CheckedChanging handler
        /// can reject an assignment and leave the value unchanged.
        /// </summary>
        [Category("Appearance")]
        [Bindable(true, BindingDirection.TwoWay)]
        [DefaultValue(false)]
        [RefreshProperties(RefreshProperties.All)]
        public virtual bool Checked
        { get { return _checked; } set { SetChecked(value, true); } }

        /// <summary>
        /// An empty color means "not set": GetBackColor then falls back to NormalBackColorChecked
        /// and then to the base color.
        /// </summary>
        [DefaultValue(typeof(Color), "")]
        public Color DisableBackColorChecked { get { return _disableBackColorChecked; } set { _disableBackColorChecked = value; } }

        /// <summary>
        /// Setting null also clears the flag, so RefreshImages stops substituting this image.
        /// </summary>
        public Image DisableBackgroundImageChecked { get { return _disableBackgroundImageChecked; } set { _disableBackgroundImageChecked = value; _useDisableBackgroundChecked = DisableBackgroundImageChecked != null; } }

        [DefaultValue(typeof(Color), "")]
        public Color DisableBorderColorChecked { get { return _disableBorderColorChecked; } set { _disableBorderColorChecked = value; } }

        [DefaultValue(typeof(Color), "")]
        public Color DisableForeColorChecked { get { return _disableForeColorChecked; } set { _disableForeColorChecked = value; } }

        /// <summary>
        /// As with the background image, assigning null here clears _useDisableImageChecked.
        /// </summary>
        public Image DisableImageChecked { get { return _disableImageChecked; } set { _disableImageChecked = value; _useDisableImageChecked = DisableImageChecked != null; } }

        [DefaultValue(typeof(Color), "")]
        public Color DownBackColorChecked { get { return _downBackColorChecked; } set { _downBackColorChecked = value; } }

        public Image DownBackgroundImageChecked { get { return _downBackColorAreaChecked; } set { _downBackColorAreaChecked = value; } }

        [DefaultValue(typeof(Color), "")]
        public Color DownBorderColorChecked { get { return _downBorderColorChecked; } set { _downBorderColorChecked = value; } }

        [DefaultValue(typeof(Color), "")]
        public Color DownForeColorChecked { get { return _downForeColorChecked; } set { _downForeColorChecked = value; } }

        public Image DownImageChecked { get { return _downImageChecked; } set { _downImageChecked = value; } }

        [DefaultValue(typeof(Color), "")]
        public Color HoverBackColorChecked { get { return _hoverBackColorChecked; } set { _hoverBackColorChecked = value; } }

        public Image HoverBackgroundImageChecked { get { return _hoverBackColorAreaChecked; } set { _hoverBackColorAreaChecked = value; } }

        [DefaultValue(typeof(Color), "")]
        public Color HoverBorderColorChecked { get { return _hoverBorderColorChecked; } set { _hoverBorderColorChecked = value; } }

        [DefaultValue(typeof(Color), "")]
        public Color HoverForeColorChecked { get { return _hoverForeColorChecked; } set { _hoverForeColorChecked = value; } }

        public Image HoverImageChecked { get { return _hoverImageChecked; } set { _hoverImageChecked = value; } }

        [DefaultValue(typeof(Color), "")]
        public Color NormalBackColorChecked { get { return _normalBackColorChecked; } set { _normalBackColorChecked = value; } }

        public Image NormalBackgroundImageChecked { get { return _normalBackgroundImageChecked; } set { _normalBackgroundImageChecked = value; } }

        [DefaultValue(typeof(Color), "")]
        public Color NormalBorderColorChecked { get { return _normalBorderColorChecked; } set { _normalBorderColorChecked = value; } }

        [DefaultValue(typeof(Color), "")]
        public Color NormalForeColorChecked { get { return _normalForeColorChecked; } set { _normalForeColorChecked = value; } }

        public Image NormalImageChecked { get { return _normalImageChecked; } set { _normalImageChecked = value; } }

        /// <summary>
        /// Used by GetText only while checked and only if non-empty; otherwise the base text shows.
        /// </summary>
        [Category("Appearance")]
        [Bindable(true, BindingDirection.TwoWay)]
        [DefaultValue(false)]
        [RefreshProperties(RefreshProperties.All)]
        public string TextChecked { get { return _textChecked; } set { _textChecked = value; } }

        /// <summary>
        /// The new text reaches a tooltip immediately only while unchecked, so a checked control
        /// keeps showing TooltipTextChecked.
        /// </summary>
        public override string TooltipText
        {
            get { return _tooltipText; }
            set
            {
                // CompareString with binary comparison treats null and "" as equal, so switching
                // between them is not a change and does nothing.
                if (Operators.CompareString(_tooltipText, value, false) != 0)
                {
                    _tooltipText = value;
                    if (!Checked)
                    {
                        // Any failure while assigning the tooltip is recorded in and then cleared
                        // from the Visual Basic error state, so the setter never throws.
                        try
                        {
                            // When a tooltip is returned, the DefaultToolTip entry is cleared
                            // first so the text is registered on only one of the two tooltips.
                            var tt = GetTooltip();
                            if (tt != null)
                            {
                                DefaultToolTip.SetToolTip(this, null);
                                tt.SetToolTip(this, TooltipText);
                            }
                            else
                                DefaultToolTip.SetToolTip(this, TooltipText);
                        }
                        catch (Exception ex) { ProjectData.SetProjectError(ex); ProjectData.ClearProjectError(); }
                    }
                }
            }
        }

        /// <summary>
        /// Mirror of TooltipText for the checked state: the text is applied to a tooltip
        /// immediately only while Checked is true.
        /// </summary>
        public string TooltipTextChecked
        {
            get { return _tooltipTextChecked; }
            set
            {
                if (Operators.CompareString(_tooltipTextChecked, value, false) != 0)
                {
                    _tooltipTextChecked = value;
                    if (Checked)
                    {
                        try
                        {
                            var tt = GetTooltip();
                            if (tt != null)
                            {
                                DefaultToolTip.SetToolTip(this, null);
                                tt.SetToolTip(this, TooltipTextChecked);
                            }
                            else
                                DefaultToolTip.SetToolTip(this, TooltipTextChecked);
                        }
                        catch (Exception ex) { ProjectData.SetProjectError(ex); ProjectData.ClearProjectError(); }
                    }
                }
            }
        }

        /// <summary>
        /// Only the exact ImageCheckBox type draws the design-time background; any subclass gets
        /// false here.
        /// </summary>
        protected override bool CanDrawBackgroundDesignMode()
        {
            return GetType() == typeof(ImageCheckBox);
        }

        protected override void DrawBackgroundDesignMode(Graphics g, RectangleF rect)
        {
            Color color;
            // Red marks the checked state and green the unchecked state in the designer.
            if (Checked) color = Color.Red; else color = Color.Green;
            Color borderColor = BorderColor;
            Pen pen = null;
            SolidBrush backgroundBrush = null;
            try
            {
                // Uses the state color for the border when BorderColor is empty.
                pen = new Pen(borderColor.IsEmpty ? color : BorderColor);
                backgroundBrush = new SolidBrush(BackColor);
                RoundRectangleArgs args = new RoundRectangleArgs();
                args.Rectangle = rect;
                args.CornerRadius = CornerRadius;
                // The background and border are drawn only when their colors are not empty.
                args.DrawBackground = !backgroundBrush.Color.IsEmpty;
                args.BackgroundBrush = backgroundBrush;
                args.DrawBorder = !pen.Color.IsEmpty;
                args.BorderPen = pen;
                args.ScaleX = 0f;
                args.ScaleY = 1f;
                g.DrawRoundRectangle(args);
            }
            finally
            {
                if (backgroundBrush != null) backgroundBrush.Dispose();
                if (pen != null) pen.Dispose();
            }
            // A disabled control gets an X across the rectangle in the state color; the -1 offsets
            // keep both lines inside the last pixel row and column.
            if (Disabled || !Enabled)
            {
                var pen2 = new Pen(color, 1f);
                try
                {
                    g.DrawLine(pen2, new PointF(rect.Left, rect.Top), new PointF(rect.Right - 1F, rect.Bottom - 1F));
                    g.DrawLine(pen2, new PointF(rect.Left, rect.Bottom - 1F), new PointF(rect.Right - 1F, rect.Top));
                }
                finally
                {
                    pen2.Dispose();
                }
            }
        }

        /// <summary>
        /// Example: checked, enabled, hovered, with HoverBackColorChecked empty and
        /// NormalBackColorChecked Blue, gives an empty state color, so Blue is returned. If both
        /// are empty, base.GetBackColor decides.
        /// </summary>
        protected override Color GetBackColor()
        {
            Color result = default, stateColor = default;

            if (!Checked)
            {
                result = base.GetBackColor();
                return result;
            }

            // Disabled is tested before IsDown and IsHover, so a disabled control never uses the
            // pressed or hover colors.
            if (Disabled || !Enabled)
            {
                stateColor = DisableBackColorChecked;
            }
            else if (IsDown)
            {
                stateColor = DownBackColorChecked;
            }
            else
            {
                Color defBackColor;
                if (IsHover)
                {
                    defBackColor = HoverBackColorChecked;
                }
                else
                {
                    defBackColor = NormalBackColorChecked;
                }
                stateColor = defBackColor;
            }
            if (!stateColor.IsEmpty)
            {
                result = stateColor;
            }
            else if (!NormalBackColorChecked.IsEmpty)
            {
                result = NormalBackColorChecked;
            }
            else
            {
                result = base.GetBackColor();
            }
            return result;
        }

        /// <summary>
        /// Same priority as GetBackColor, but for images. A missing state image falls back to
        /// NormalBackgroundImageChecked, and if that is also null, to the base image.
        /// </summary>
        protected override Image GetBackgroundImage()
        {
            Image result = default, stateImage = default;

            if (!Checked)
            {
                result = base.GetBackgroundImage();
                return result;
            }

            if (Disabled || !Enabled)
            {
                stateImage = DisableBackgroundImageChecked;
            }
            else if (IsDown)
            {
                stateImage = DownBackgroundImageChecked;
            }
            else if (IsHover)
            {
                stateImage = HoverBackgroundImageChecked;
            }
            else
            {
                stateImage = NormalBackgroundImageChecked;
            }
            if (stateImage == null)
            {
                stateImage = NormalBackgroundImageChecked;
            }
            if (stateImage != null)
            {
                result = stateImage;
            }
            else
            {
                result = base.GetBackgroundImage();
            }
            return result;
        }

        /// <summary>
        /// Border counterpart of GetBackColor: empty checked state colors fall back to
        /// NormalBorderColorChecked, then to the base border color.
        /// </summary>
        protected override Color GetBorderColor()
        {
            Color result = default, stateColor = default;

            if (!Checked)
            {
                result = base.GetBorderColor();
                return result;
            }

            if (Disabled || !Enabled)
            {
                stateColor = DisableBorderColorChecked;
            }
            else if (IsDown)
            {
                stateColor = DownBorderColorChecked;
            }
            else
            {
                Color defBorderColor;
                if (IsHover)
                {
                    defBorderColor = HoverBorderColorChecked;
                }
                else
                {
                    defBorderColor = NormalBorderColorChecked;
                }
                stateColor = defBorderColor;
            }
            if (!stateColor.IsEmpty)
            {
                result = stateColor;
            }
            else if (!NormalBorderColorChecked.IsEmpty)
            {
                result = NormalBorderColorChecked;
            }
            else
            {
                result = base.GetBorderColor();
            }
            return result;
        }

        /// <summary>
        /// Text color counterpart of GetBackColor, with the same fallback chain through
        /// NormalForeColorChecked to the base.
        /// </summary>
        protected override Color GetForeColor()
        {
            Color result = default, stateColor = default;

            if (!Checked)
            {
                result = base.GetForeColor();
                return result;
            }

            if (Disabled || !Enabled)
            {
                stateColor = DisableForeColorChecked;
            }
            else if (IsDown)
            {
                stateColor = DownForeColorChecked;
            }
            else
            {
                Color defForeColor;
                if (IsHover)
                {
                    defForeColor = HoverForeColorChecked;
                }
                else
                {
                    defForeColor = NormalForeColorChecked;
                }
                stateColor = defForeColor;
            }
            if (!stateColor.IsEmpty)
            {
                result = stateColor;
            }
            else if (!NormalForeColorChecked.IsEmpty)
            {
                result = NormalForeColorChecked;
            }
            else
            {
                result = base.GetForeColor();
            }
            return result;
        }

        /// <summary>
        /// Chooses the foreground image with the same order as GetBackgroundImage: state image,
        /// then NormalImageChecked, then the base image.
        /// </summary>
        protected override Image GetImage()
        {
            Image result = default, stateImage = default;

            if (!Checked)
            {
                result = base.GetImage();
                return result;
            }

            if (Disabled || !Enabled)
            {
                stateImage = DisableImageChecked;
            }
            else if (IsDown)
            {
                stateImage = DownImageChecked;
            }
            else if (IsHover)
            {
                stateImage = HoverImageChecked;
            }
            else
            {
                stateImage = NormalImageChecked;
            }
            if (stateImage == null)
            {
                stateImage = NormalImageChecked;
            }
            if (stateImage != null)
            {
                result = stateImage;
            }
            else
            {
                result = base.GetImage();
            }
            return result;
        }

        /// <summary>
        /// An empty or null TextChecked shows the base text even while checked.
        /// </summary>
        protected override string GetText()
        {
            string normalText = default;
            if (Checked && !string.IsNullOrEmpty(TextChecked))
            {
                normalText = TextChecked;
                return normalText;
            }

            normalText = base.GetText();
            return normalText;
        }

        /// <summary>
        /// Used the same way as GetText: TooltipTextChecked wins only when checked and non-empty.
        /// </summary>
        protected override string GetTooltipText()
        {
            string result = default;
            if (Checked && !string.IsNullOrEmpty(TooltipTextChecked))
            {
                result = TooltipTextChecked;
                return result;
            }
            result = base.GetTooltipText();
            return result;
        }

        public ImageCheckBox() { InitializeComponent(); }

        /// <summary>
        /// The FlatAppearance border and state tints are made transparent, with zero border size,
        /// so the colors drawn by this control are the ones that show.
        /// </summary>
        private void InitializeComponent()
        {
            SuspendLayout();
            FlatAppearance.BorderColor = Color.FromArgb(0, 0, 0, 0);
            FlatAppearance.BorderSize = 0;
            FlatAppearance.CheckedBackColor = Color.Transparent;
            FlatAppearance.MouseDownBackColor = Color.Transparent;
            FlatAppearance.MouseOverBackColor = Color.Transparent;
            ResumeLayout(false);
        }

        /// <summary>
        /// The property-changed notification for Checked is always sent; the CheckedChanged event
        /// fires only when raiseEvents is true.
        /// </summary>
        protected virtual void OnCheckedChanged(bool raiseEvents)
        {
            this.OnPropertyChanged(() => Checked);
            if (raiseEvents)
            {
                _Checked.Raise(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Returns false to cancel. The property-changing notification is sent before handlers run,
        /// so it goes out even when a handler then cancels the change.
        /// </summary>
        protected virtual bool OnCheckedChanging(bool raiseEvents)
        {
            bool result;
            this.OnPropertyChanging(() => Checked);
            if (raiseEvents)
            {
                // One args object is shared by all CheckedChanging handlers, so a later handler
                // sees Handled set by an earlier one.
                HandledEventArgs args = new HandledEventArgs();
                _CheckedChanging.Raise(this, args);
                if (args.Handled)
                {
                    result = false;
                    return result;
                }
            }
            result = true;
            return result;
        }

        /// <summary>
        /// Click handlers run through base.OnClick before the toggle, so they still see the old
        /// Checked value. Disabled blocks both the click and the toggle.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
            if (!Disabled)
            {
                base.OnClick(e);
                Checked = !Checked;
            }
        }

        /// <summary>
        /// Whatever base.RefreshImages sets, BackgroundImage and Image are then reassigned from the
        /// Get methods, which return base values while unchecked.
        /// </summary>
        protected override void RefreshImages()
        {
            if (!Checked)
            {
                base.RefreshImages();
            }
            if (!Disabled && Enabled)
            {
                BackgroundImage = GetBackgroundImage();
                Image = GetImage();
                return;
            }
            // While disabled, a set DisableBackgroundImageChecked replaces the computed
            // background; otherwise GetBackgroundImage still applies its own disabled fallback.
            BackgroundImage = _useDisableBackgroundChecked ? DisableBackgroundImageChecked : GetBackgroundImage();
            Image image;
            if (_useDisableImageChecked)
            {
                image = DisableImageChecked;
            }
            else
            {
                image = GetImage();
            }
            Image = image;
        }

        /// <summary>
        /// Synchronized locks the instance during the call. Returns true when the value already
        /// matches or the change is applied, and false only when a CheckedChanging handler cancels
        /// it.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public virtual bool SetChecked(bool value, bool raiseEvents = true)
        {
            bool result;
            // Setting the current value raises no events and no notifications.
            if (_checked == value)
            {
                result = true;
                return result;
            }
            if (!OnCheckedChanging(raiseEvents))
            {
                result = false;
                return result;
            }
            bool flag = !(_checked == value);
            _checked = value;
            if (flag)
            {
                // Repainting is skipped before the handle exists or during disposal, but the
                // change notifications below still run.
                if (IsHandleCreated && !Disposing && !IsDisposed)
                {
                    Refresh();
                }
                // Runs after Refresh, so CheckedChanged handlers see a control already painted in
                // its new state.
                OnCheckedChanged(raiseEvents);
            }
            result = true;
            return result;
        }
    }
}
