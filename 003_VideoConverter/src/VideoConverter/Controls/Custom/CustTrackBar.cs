using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Linq.Expressions;
using System.Windows.Forms;
using Framework.Extension;
using Framework.SystemEx;
using Framework.Controls.Component.gTrackBar;

namespace VideoConverter.Controls.Custom
{
    /// <summary>
    /// CustTrackBar custom control.
    /// </summary>
    public class CustTrackBar : gTrackBar, INotifyPropertyChanged
    {
        /// <summary>
        /// Main constructor.
        /// </summary>
        public CustTrackBar()
        {
            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            this.SetStyle(ControlStyles.Opaque, false);
            this.DoubleBuffered = true;
            this.Orientation = Orientation.Horizontal;
            this.TickType = default(eTickType);
            this.BorderShow = false;
            this.UpDownShow = false;
            this.SliderIndentAdjust = -5;
            this.MinValue = 0;
            this.IsKeepSections = true;

            this.ClipRanges = new SortableBindingList<ClipRange>();
            this.ResizeRedraw = true;
            this.Font = CommonUtility.Fonts.Font12;
            this.ShowFocus = false;

            this.Padding = Padding.Empty;
            this.Margin = Padding.Empty;
            this.ForeColor = Color.Transparent;
            this.BackColor = Color.Transparent;
            this.TabStop = false;

            this.MouseEnter += (o, eventArgs) =>
            {
                // Resetting the parent's cursor clears a resize cursor it may still be showing
                // when the mouse moves onto the control.
                var control = o as Control;
                if (control != null && control.Parent != null)
                    control.Parent.ResetCursor();
            };
            this.MouseDown += MouseDownHandler;
            this.MouseMove += MouseMoveHandler;
            this.MouseUp += MouseUpHandler;
            this.HandleCreated += this.HandleCreatedHandler;

            this.ClipRanges.ListChanged += this.ClipRangesChangedHandle;
        }

        private bool _allowEvents;

        /// <summary>
        /// Which end of the selected clip range is being dragged:
        /// true for the low end, false for the high end, null when none is dragged.
        /// </summary>
        private bool? _draggedLowEnd;

        #region Events

        /// <summary>
        /// Occurs when the low or high end of the selected clip range has been set.
        /// </summary>
        public event EventHandler ClipRangeValueChanged;

        /// <summary>
        /// Raises the <see cref="ClipRangeValueChanged" /> event.
        /// </summary>
        protected virtual void OnClipRangeValueChanged()
        {
            var handler = this.ClipRangeValueChanged;

            if (handler != null)
            {
                handler(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Notifies clients that the selected clip range has changed.
        /// </summary>
        public event EventHandler SelectedClipRangeChanged;

        /// <summary>
        /// Interface method implementation.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        #endregion

        #region Methods

        /// <summary>
        /// Handles the PropertyChanged event to notify listening objects that our property has changed.
        /// </summary>
        /// <typeparam name="T">The type of the property being passed in.</typeparam>
        /// <param name="propertyExpression">The property changed.</param>
        protected void OnPropertyChanged<T>(Expression<Func<T>> propertyExpression)
        {
            var propertyName = propertyExpression.ExtractPropertyName();
            this.OnPropertyChanged(propertyName);
        }

        //=====================================================================

        /// <summary>
        /// Handles the PropertyChanged event to notify listening objects that our property has changed.
        /// </summary>
        /// <param name="propertyName">The property changed.</param>
        protected void OnPropertyChanged(string propertyName)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>
        /// Paints the clip ranges over the track.
        /// </summary>
        /// <param name="g"><see cref="Graphics"/> used to paint the clip ranges.</param>
        protected override void DrawClipRanges(Graphics g)
        {
            if (this.ClipRanges.Count <= 0 || !this.EnableClipRanges) return;

            // The smoothing mode is restored in finally, so the shared Graphics object goes back
            // to its earlier state even if drawing a range fails.
            var originalSmoothingMode = g.SmoothingMode;
            try
            {
                g.SmoothingMode = SmoothingMode.AntiAlias;
                this.ClipRanges.ForEach(range =>
                {
                    // Kept sections are drawn green and cut sections red; the selected range uses
                    // the brighter shade of its colour.
                    g.FillRectangle(!range.Selected
                        ? !this.IsKeepSections ? Brushes.IndianRed : Brushes.SeaGreen
                        : !this.IsKeepSections ? Brushes.Red : Brushes.LimeGreen, range.RangeBody);
                    if (this.ClipRangeImageLow != null)
                        g.DrawImage(this.ClipRangeImageLow, range.SelectorLeft);
                    if (this.ClipRangeImageHigh != null)
                        g.DrawImage(this.ClipRangeImageHigh, range.SelectorRight);
                });
            }
            catch (Exception)
            {

            }
            finally
            {
                g.SmoothingMode = originalSmoothingMode;
            }
        }

        //=====================================================================

        /// <summary>
        /// Forces the rectangles for the clip ranges to be re-measured.
        /// </summary>
        protected override void SetClipRangesRect()
        {
            if (this.ClipRanges.Count <= 0 || !this.EnableClipRanges) return;

            RectangleF sliderRect = this.SliderRectangle;
            // The band is 4 px taller than the thicker of the two slider images, so it shows
            // around the track.
            var trackWidth = Math.Max(this.SliderWidthLow, this.SliderWidthHigh) + 4f;

            this.ClipRanges.ForEach(range =>
            {
                // Positions are scaled from track units to pixels over MaxValue - MinValue, which
                // must not be zero. The body is inset 4 px at each end, 8 px in all, so the
                // handles drawn beside it do not overlap the neighbouring bodies.
                range.RangeBody = new RectangleF(sliderRect.Left + range.Location * sliderRect.Width / (this.MaxValue - this.MinValue) + 4, sliderRect.Top + (sliderRect.Height - trackWidth) * 0.5f, range.Size * sliderRect.Width / (this.MaxValue - this.MinValue) - 8, trackWidth);
                // The handles sit on the lower half of the slider, just outside the body: the left
                // one 5 px before it, the right one starting at its edge.
                range.SelectorLeft = new RectangleF(range.RangeBody.Left - 5, sliderRect.Top + sliderRect.Height * 0.5f, 6, 10);
                range.SelectorRight = new RectangleF(range.RangeBody.Right, sliderRect.Top + sliderRect.Height * 0.5f, 6, 10);
            });
        }

        //=====================================================================

        /// <summary>
        /// Sets the high end of the clip ranges via method.
        /// </summary>
        /// <param name="value">The value to set.</param>
        public void SetClipRangeHigh(long value)
        {
            if (this.SelectedClipRange != null)
                this.SelectedClipRange.Right = value;
            // The thumb follows the edited end. The checked cast throws OverflowException for
            // values beyond the int range that Value holds.
            this.Value = checked((int) value);
        }

        /// <summary>
        /// Sets the low end of the clip ranges via method.
        /// </summary>
        /// <param name="value">The value to set.</param>
        public void SetClipRangeLow(long value)
        {
            if (this.SelectedClipRange != null)
                this.SelectedClipRange.Left = value;
            this.Value = checked((int) value);
        }

        #endregion

        #region Handlers

        /// <summary>
        /// Hooks up newly added clip ranges, selects them and keeps the collection sorted.
        /// </summary>
        /// <param name="sender">The clip range collection.</param>
        /// <param name="args">The change info.</param>
        private void ClipRangesChangedHandle(object sender, ListChangedEventArgs args)
        {
            if (args.ListChangedType == ListChangedType.ItemAdded)
            {
                var list = sender as BindingList<ClipRange>;
                if (list != null)
                {
                    var range = list[args.NewIndex];
                    range.ValueChanged += this.ClipRangeChangedHandle;
                    // Raising ValueChanged once on the new range works out its limits before it
                    // becomes the selection.
                    range.OnValueChanged();
                    // Selecting the range before sorting keeps the reference valid even though
                    // ApplySort reorders the list.
                    this.SelectedClipRange = range;
                    ((IBindingList) list).ApplySort(null, ListSortDirection.Ascending);
                }
            }

            this.Refresh();

            this.OnPropertyChanged(() => this.ClipRanges);
        }

        /// <summary>
        /// Recalculates the limits of a clip range from its neighbours when one of its values changed.
        /// </summary>
        /// <param name="o">The clip range that changed.</param>
        /// <param name="eventArgs">The event data.</param>
        private void ClipRangeChangedHandle(object o, EventArgs eventArgs)
        {
            var range = o as ClipRange;
            if (range == null) return;

            // The last Right below this range's Right is taken, so the list must stay sorted by
            // position; the ascending sort on add keeps that. A Right of exactly 0 reads the same
            // as no neighbour and falls back to MinValue.
            var previousRight = this.ClipRanges.Select(r => r.Right).LastOrDefault(right => right < range.Right);
            // With no range ending below this one, the low end may go down to the start of the
            // track.
            range.MinLeft = previousRight != 0 ? previousRight : this.MinValue;
            // Each range must stay at least 1000 units long: the low end may rise no higher than
            // Right - 1000 and the high end may fall no lower than Left + 1000. For Left 2000 and
            // Right 9000, MaxLeft is 8000 and MinRight is 3000.
            range.MaxLeft = checked(range.Right - 1000);
            range.MinRight = checked(range.Left + 1000);

            // The first Left above this range's Left bounds the high end, so the range cannot be
            // dragged into the next one. A Left of exactly 0 reads the same as no neighbour and
            // falls back to MaxValue.
            var nextLeft = this.ClipRanges.Select(r => r.Left).FirstOrDefault(left => left > range.Left);
            range.MaxRight = nextLeft != 0 ? nextLeft : this.MaxValue;

            // The limit notifications are posted rather than raised inline, so bound views read
            // the new limits only after this change handler has returned.
            this.BeginInvokeIfRequired(new Action(this.ClipRangeLimitsChangedHandle), new object[0]);
        }

        /// <summary>
        /// Notifies clients that the limits of the selected clip range have changed.
        /// </summary>
        private void ClipRangeLimitsChangedHandle()
        {
            this.OnPropertyChanged(() => MinClipRangeLow);
            this.OnPropertyChanged(() => MaxClipRangeLow);
            this.OnPropertyChanged(() => MinClipRangeHigh);
            this.OnPropertyChanged(() => MaxClipRangeHigh);
        }

        /// <summary>
        /// Applies the track and thumb images to the slider once the handle has been created.
        /// </summary>
        /// <param name="sender"><see cref="object" /> that called this method.</param>
        /// <param name="args">The event data.</param>
        private void HandleCreatedHandler(object sender, EventArgs args)
        {
            if (this.TrackImageHigh != null)
            {
                this.SliderImageHigh = this.TrackImageHigh;
                // On a horizontal track the thickness of the image is its height; on a vertical
                // one it is its width.
                this.SliderWidthHigh = this.Orientation != Orientation.Horizontal ? this.TrackImageHigh.Width : this.TrackImageHigh.Height;
            }

            if (this.TrackImageLow != null)
            {
                this.SliderImageLow = this.TrackImageLow;
                this.SliderWidthLow = this.Orientation != Orientation.Horizontal ? this.TrackImageLow.Width : this.TrackImageLow.Height;
            }

            if (this.ThumbImage != null)
            {
                this.SliderBrushStyle = default(eBrushStyle);
                // The thumb is sized to its image so that hit testing matches what is drawn.
                this.SliderSize = this.ThumbImage.Size;
                this.SliderImage = this.ThumbImage;
            }
        }

        /// <summary>
        /// Selects the clip range under the mouse and remembers which of its ends is grabbed.
        /// </summary>
        /// <param name="sender"><see cref="object" /> that called this method.</param>
        /// <param name="args"><see cref="MouseEventArgs" /> containing the mouse pointer location info.</param>
        private void MouseDownHandler(object sender, MouseEventArgs args)
        {
            if (!this.EnableClipRanges) return;

            // The hit test uses only the horizontal position and spans from the left handle to the
            // right handle, so a click anywhere over a range selects it. Where handles overlap,
            // the first range in sorted order wins.
            var range = this.ClipRanges.FirstOrDefault(r => MathExt.IsClamp((float) args.Location.X, r.SelectorLeft.Left, r.SelectorRight.Right));
            if (range == null) return;

            this.SelectedClipRange = range;
            this.ClipRanges.ForEach(r => r.Selected = r == this.SelectedClipRange);

            // An end is grabbed only if the click falls inside one of the handle rectangles. A
            // click on the body selects the range without starting a drag.
            if (this.SelectedClipRange.SelectorLeft.Contains(args.Location))
                this._draggedLowEnd = true;
            else if (this.SelectedClipRange.SelectorRight.Contains(args.Location))
                this._draggedLowEnd = false;
        }

        /// <summary>
        /// Drags the grabbed end of the selected clip range, or updates the cursor over the clip range handles.
        /// </summary>
        /// <param name="sender"><see cref="object" /> that called this method.</param>
        /// <param name="args"><see cref="MouseEventArgs" /> containing the mouse pointer location info.</param>
        private void MouseMoveHandler(object sender, MouseEventArgs args)
        {
            if (!this.EnableClipRanges)
            {
                this.ResetCursor();
                return;
            }

            RectangleF sliderRect = this.SliderRectangle;
            // While an end is grabbed the cursor is left as it is, and the mouse position drives
            // that end instead.
            if (this.SelectedClipRange != null && this._draggedLowEnd.HasValue)
            {
                // Maps the pixel position back to a track value. With a slider 500 px wide
                // starting at x 10 and a span of 100000, a mouse at x 260 gives 250 * 100000 / 500
                // = 50000. The checked cast throws if the result does not fit in a long.
                var result = checked((long) Math.Round((args.X - sliderRect.Left) * (this.MaxValue - this.MinValue) / sliderRect.Width));
                // Clamping to the limits of the dragged end keeps it between its neighbours and at
                // least 1000 units from the other end of the same range.
                this.DraggedClipRangeValue = MathExt.Clamp(result, this.DraggedClipRangeMin, this.DraggedClipRangeMax);
                return;
            }

            var overSelector = this.ClipRanges.Any(range => range.SelectorLeft.Contains(args.Location) || range.SelectorRight.Contains(args.Location));
            (sender as Control).Cursor = overSelector ? Cursors.SizeWE : Cursors.Default;
        }

        /// <summary>
        /// Releases the grabbed end of the clip range.
        /// </summary>
        /// <param name="sender"><see cref="object" /> that called this method.</param>
        /// <param name="args"><see cref="MouseEventArgs" /> containing the mouse pointer location info.</param>
        private void MouseUpHandler(object sender, MouseEventArgs args)
        {
            // Releasing the mouse ends any drag. The selection stays so that the bound views keep
            // showing the range.
            if (this.EnableClipRanges)
                this._draggedLowEnd = null;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets/Sets the low end of the clip ranges.
        /// </summary>
        public long ClipRangeLow
        {
            // With no selection both ends read as 0.
            get => this.SelectedClipRange != null ? this.SelectedClipRange.Left : 0;
            set
            {
                this.SetClipRangeLow(value);
                this.OnPropertyChanged(() => ClipRangeLow);
                this.OnClipRangeValueChanged();
            }
        }

        /// <summary>
        /// Gets/Sets the high end of the clip ranges.
        /// </summary>
        public long ClipRangeHigh
        {
            get => this.SelectedClipRange != null ? this.SelectedClipRange.Right : 0;
            set
            {
                this.SetClipRangeHigh(value);
                this.OnPropertyChanged(() => ClipRangeHigh);
                this.OnClipRangeValueChanged();
            }
        }

        /// <summary>
        /// Gets/Sets the image drawn on the high end of each clip range.
        /// </summary>
        public Image ClipRangeImageHigh { get; set; }

        /// <summary>
        /// Gets/Sets the image drawn on the low end of each clip range.
        /// </summary>
        public Image ClipRangeImageLow { get; set; }

        /// <summary>
        /// Gets the collection of clip ranges for this trackbar.
        /// </summary>
        public BindingList<ClipRange> ClipRanges { get; }

        /// <summary>
        /// Gets/Sets whether or not to enable the clip range functionality.
        /// </summary>
        public bool EnableClipRanges
        {
            get => _allowEvents;
            set
            {
                _allowEvents = value;
                this.Refresh();
            }
        }

        /// <summary>
        /// Gets/Sets whether the clip ranges are drawn as kept sections (green) or as removed sections (red).
        /// </summary>
        public bool IsKeepSections
        {
            get => _isKeepSections;
            set
            {
                _isKeepSections = value;
                this.Refresh();
            }
        }

        private ClipRange _selectedClipRange;

        /// <summary>
        /// Gets/Sets the value of the clip range end that is being dragged.
        /// </summary>
        private long DraggedClipRangeValue
        {
            get
            {
                // With no end grabbed this reads 0 and setting it has no effect.
                if (this._draggedLowEnd == true) return this.ClipRangeLow;
                if (this._draggedLowEnd == false) return this.ClipRangeHigh;
                return 0;
            }
            set
            {
                if (this._draggedLowEnd == true) this.ClipRangeLow = value;
                else if (this._draggedLowEnd == false) this.ClipRangeHigh = value;
            }
        }

        /// <summary>
        /// Gets/Sets the minimum of the clip range end that is being dragged.
        /// </summary>
        private long DraggedClipRangeMin
        {
            get
            {
                if (this._draggedLowEnd == true) return this.MinClipRangeLow;
                if (this._draggedLowEnd == false) return this.MinClipRangeHigh;
                return 0;
            }
            set
            {
                if (this._draggedLowEnd == true) this.MinClipRangeLow = value;
                else if (this._draggedLowEnd == false) this.MinClipRangeHigh = value;
            }
        }

        /// <summary>
        /// Gets/Sets the maximum of the clip range end that is being dragged.
        /// </summary>
        private long DraggedClipRangeMax
        {
            get
            {
                if (this._draggedLowEnd == true) return this.MaxClipRangeLow;
                if (this._draggedLowEnd == false) return this.MaxClipRangeHigh;
                return 0;
            }
            set
            {
                if (this._draggedLowEnd == true) this.MaxClipRangeLow = value;
                else if (this._draggedLowEnd == false) this.MaxClipRangeHigh = value;
            }
        }

        /// <summary>
        /// Gets the maximum of the high end of the selected clip range.
        /// </summary>
        public long MaxClipRangeHigh
        {
            get
            {
                var range = this.SelectedClipRange;
                return range?.MaxRight ?? 0;
            }
            private set
            {
                if(this.SelectedClipRange != null)
                    this.SelectedClipRange.MaxRight = value;
                this.OnPropertyChanged(() => MaxClipRangeHigh);
            }
        }

        /// <summary>
        /// Gets the maximum of the low end of the selected clip range.
        /// </summary>
        public long MaxClipRangeLow
        {
            get
            {
                var range = this.SelectedClipRange;
                return range?.MaxLeft ?? 0;
            }
            private set
            {
                if(this.SelectedClipRange != null)
                    this.SelectedClipRange.MaxLeft = value;
                this.OnPropertyChanged(() => this.MaxClipRangeLow);
            }
        }

        
        /// <inheritdoc />
        public new int MaxValue
        {
            get => base.MaxValue;
            set { base.MaxValue = value; this.OnPropertyChanged(() => MaxValue); }
        }


        /// <summary>
        /// Gets the minimum of the high end of the selected clip range.
        /// </summary>
        public long MinClipRangeHigh
        {
            get
            {
                var range = this.SelectedClipRange;
                return range?.MinRight ?? 0;
            }
            private set
            {
                if (this.SelectedClipRange != null)
                    this.SelectedClipRange.MinRight = value;
                this.OnPropertyChanged(() => MinClipRangeHigh);
            }
        }

        /// <summary>
        /// Gets the minimum of the low end of the selected clip range.
        /// </summary>
        public long MinClipRangeLow
        {
            get
            {
                var range = this.SelectedClipRange;
                return range?.MinLeft ?? 0;
            }
            private set
            {
                if (this.SelectedClipRange != null)
                    this.SelectedClipRange.MinLeft = value;
                this.OnPropertyChanged(() => MinClipRangeLow);
            }
        }
        /// <summary>
        /// Gets/Sets the currently selected clip range.
        /// </summary>
        private ClipRange SelectedClipRange
        {
            get => this._selectedClipRange;
            set
            {
                this._selectedClipRange = value;
                // Exactly one range is marked selected, or none when the value is null. The change
                // event is raised only for a non-null selection.
                foreach (var range in this.ClipRanges)
                    range.Selected = range == this.SelectedClipRange;
                if (this.SelectedClipRange != null)
                    this.SelectedClipRangeChanged?.Invoke(this, EventArgs.Empty);
                // The ends shown to bound views depend on the selection, so they are announced
                // again whenever it changes.
                this.OnPropertyChanged(() => ClipRangeLow);
                this.OnPropertyChanged(() => ClipRangeHigh);
            }
        }

        #endregion

        #region Slider

        /// <inheritdoc />
        protected override bool ShowFocusCues => false;

        /// <summary>
        /// Gets the <see cref="Rectangle" /> of the slider area on the control.
        /// </summary>
        public Rectangle SliderRectangle => base.RectSlider;

        /// <summary>
        /// Gets/Sets the image to show as the thumb of the trackbar.
        /// </summary>
        public Image ThumbImage { get; set; }

        /// <summary>
        /// Gets/Sets the images to show on the high end of the trackbar.
        /// </summary>
        public Image TrackImageHigh { get; set; }

        /// <summary>
        /// Gets/Sets the images to show on the low end of the trackbar.
        /// </summary>
        public Image TrackImageLow { get; set; }

        
        /// <summary>
        /// Gets/Sets the scale indent rectangle.
        /// </summary>
        public new Rectangle TrackScaleRectangle
        {
            get => base.SliderScaleRectangle;
            set => base.SliderScaleRectangle = value;
        }

        /// <summary>
        /// Gets/Sets the current value of the <see cref="CustTrackBar" /> and repaints the slider to reflect the change.
        /// </summary>
        public new int Value
        {
            get => base.Value;
            set { base.Value = value; this.OnPropertyChanged(() => Value); }
        }

        #endregion

        private bool _isKeepSections;
    }
}
