/*
 * A borderless, transparent ListBox that remembers which row the pointer is over and exposes
 * normal, pressed and hover colours for text, background and border, plus a corner radius and text
 * alignment. Each of those properties raises PropertyChanged on every set. The constructor applies
 * the visual defaults and the dark-theme normal and pressed colours, then subscribes the mouse
 * handlers. OnMouseMove and OnMouseLeave keep hoveredIndex current and invalidate only the rows
 * whose hover state changed, so just those rows are repainted.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq.Expressions;
using System.Windows.Forms;
using AppCore;
using Framework.Extension;

namespace VideoConverter {
    public partial class ImageListBox : ListBox, INotifyPropertyChanged {
        /// <summary>
        /// Row under the mouse pointer, or -1 when there is none. It is range-checked before use
        /// because it can hold a stale index after items are removed.
        /// </summary>
        private int hoveredIndex;
        private ContentAlignment textAlign;
        private Color normalForeColor;
        private Color downForeColor;
        private Color hoverForeColor;
        private Color normalBackColor;
        private Color downBackColor;
        private Color hoverBackColor;
        private Color normalBorderColor;
        private Color downBorderColor;
        private Color hoverBorderColor;
        private ArcRadiusF cornerRadius;

        /// <summary>
        /// Like the other styling setters, this stores the value and raises PropertyChanged even
        /// when the value is unchanged. It does not invalidate the control itself.
        /// </summary>
        public ArcRadiusF CornerRadius {
            get {
                return this.cornerRadius;
            }
            set {
                this.cornerRadius = value;
                this.OnPropertyChanged(() => this.CornerRadius);
            }
        }

        public Color DownBackColor {
            get {
                return this.downBackColor;
            }
            set {
                this.downBackColor = value;
                this.OnPropertyChanged(() => this.DownBackColor);
            }
        }

        public Color DownBorderColor {
            get {
                return this.downBorderColor;
            }
            set {
                this.downBorderColor = value;
                this.OnPropertyChanged(() => this.DownBorderColor);
            }
        }

        public Color DownForeColor {
            get {
                return this.downForeColor;
            }
            set {
                this.downForeColor = value;
                this.OnPropertyChanged(() => this.DownForeColor);
            }
        }

        public Color HoverBackColor {
            get {
                return this.hoverBackColor;
            }
            set {
                this.hoverBackColor = value;
                this.OnPropertyChanged(() => this.HoverBackColor);
            }
        }

        public Color HoverBorderColor {
            get {
                return this.hoverBorderColor;
            }
            set {
                this.hoverBorderColor = value;
                this.OnPropertyChanged(() => this.HoverBorderColor);
            }
        }

        public Color HoverForeColor {
            get {
                return this.hoverForeColor;
            }
            set {
                this.hoverForeColor = value;
                this.OnPropertyChanged(() => this.HoverForeColor);
            }
        }

        public Color NormalBackColor {
            get {
                return this.normalBackColor;
            }
            set {
                this.normalBackColor = value;
                this.OnPropertyChanged(() => this.NormalBackColor);
            }
        }

        public Color NormalBorderColor {
            get {
                return this.normalBorderColor;
            }
            set {
                this.normalBorderColor = value;
                this.OnPropertyChanged(() => this.NormalBorderColor);
            }
        }

        public Color NormalForeColor {
            get {
                return this.normalForeColor;
            }
            set {
                this.normalForeColor = value;
                this.OnPropertyChanged(() => this.NormalForeColor);
            }
        }

        /// <summary>
        /// Returning false suppresses the dotted focus rectangle around the selected row.
        /// </summary>
        protected override bool ShowFocusCues {
            get {
                return false;
            }
        }

        public ContentAlignment TextAlign {
            get {
                return this.textAlign;
            }
            set {
                this.textAlign = value;
                this.OnPropertyChanged(() => this.TextAlign);
            }
        }

        public ImageListBox() {
            this.InitializeComponent();
            this.hoveredIndex = -1;
            this.AutoSize = false;
            // The font size is given in pixels rather than points, so it is a fixed 11 pixels.
            this.Font = new Font(PFonts.DefaultFontFamily, 11f, GraphicsUnit.Pixel);
            this.ResizeRedraw = true;
            this.DoubleBuffered = true;
            // This style must be enabled before BackColor is set to Color.Transparent below.
            // Without it, WinForms rejects a transparent background colour with an exception.
            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            this.SetStyle(ControlStyles.Opaque, false);
            Padding padding = Padding.Empty;
            this.Padding = padding;
            this.Margin = padding;
            Color color = Color.Transparent;
            this.ForeColor = color;
            this.BackColor = color;
            this.BorderStyle = BorderStyle.None;
            // Row colours of the dark theme (ProfileBox.ApplyColors, TabPageTile): grey text on the
            // panel colour, white text on the darker selected row. Hover falls back to these.
            this.normalBackColor = Color.FromArgb(61, 57, 58);
            this.normalForeColor = AppColors.ProgramWindowBrush;
            this.downBackColor = Color.FromArgb(47, 43, 44);
            this.downForeColor = Color.White;
            // When the pointer enters, the parent's cursor is reset to its default.
            this.MouseEnter += delegate(object o, EventArgs eventArgs) {
                Control control = o as Control;
                if (control != null && control.Parent != null) {
                    control.Parent.ResetCursor();
                }
            };
            this.MouseLeave += new EventHandler(this.OnMouseLeave);
            this.MouseMove += this.OnMouseMove;
        }

        /// <summary>
        /// The property name is taken from the lambda, so renaming a property keeps the event
        /// argument in step with it.
        /// </summary>
        protected void OnPropertyChanged<T>(Expression<Func<T>> propertyExpression) {
            this.OnPropertyChanged(propertyExpression.ExtractPropertyName<Func<T>>());
        }

        protected void OnPropertyChanged(string propertyName) {
            // The handler is copied to a local so that an unsubscribe between the null check and
            // the call cannot leave it null.
            PropertyChangedEventHandler handler = this.PropertyChanged;
            if (handler != null) {
                handler(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        private void OnMouseLeave(object sender, EventArgs args) {
            if (this.Items.Count > 0) {
                // The stale hovered row is repainted only if it is still a valid index. If the
                // list is empty, nothing is done and hoveredIndex keeps its value.
                if (MathExt.IsClamp<int>(this.hoveredIndex, 0, this.Items.Count - 1)) {
                    this.Invalidate(this.GetItemRectangle(this.hoveredIndex));
                }
                this.hoveredIndex = -1;
            }
        }

        private void OnMouseMove(object sender, MouseEventArgs args) {
            if (this.Items.Count <= 0) {
                return;
            }
            // IndexFromPoint returns ListBox.NoMatches (-1) when the point is not over a row, such
            // as empty space below the last item.
            int num = this.IndexFromPoint(args.Location);
            // Staying within the same row causes no repaint, so ordinary mouse movement does not
            // redraw anything.
            if (this.hoveredIndex == num) {
                return;
            }
            // Both the old and the new row are invalidated so each can redraw its hover state. For
            // example, moving from row 2 to row 3 repaints the rectangles of rows 2 and 3. Moving
            // from row 3 to the empty area repaints only row 3, and hoveredIndex becomes -1.
            if (MathExt.IsClamp<int>(this.hoveredIndex, 0, this.Items.Count - 1)) {
                this.Invalidate(this.GetItemRectangle(this.hoveredIndex));
            }
            if (MathExt.IsClamp<int>(num, 0, this.Items.Count - 1)) {
                this.Invalidate(this.GetItemRectangle(num));
            }
            this.hoveredIndex = num;
        }
    }
}
