/*
 * Draws a combo box with a dark theme, painting both the closed face and each dropdown row itself.
 * The constructor turns on user painting and double buffering, so OnPaint draws the selected
 * item's text and an arrow image chosen by the hover flag. OnDrawItem paints each dropdown row,
 * and OnMeasureItem fixes row height at 24 and widens the dropdown to fit the widest item
 * measured. Mouse enter, mouse leave and dropdown close update MouseIsOn, which repaints the
 * control. The string format, brushes and pen are static, so every instance shares them.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace VideoConverter
{
    public class ComboBoxEx : ComboBox
    {
        private IContainer components;
        /// <summary>
        /// Created once in the static constructor: single-line text, vertically centred, with no
        /// clipping.
        /// </summary>
        private static StringFormat itemsStringFormat;
        private static Brush textBrush;
        private static Brush backBrush;
        private static Pen outlinePen;
        private bool _mouseIsOn;
        /// <summary>
        /// Set to 4 in the constructor and used to inset text both on the closed face and in
        /// dropdown rows.
        /// </summary>
        protected readonly int textLeftPadding;
        private System.Drawing.Image imageNormal;
        private System.Drawing.Image imageHover;
        private System.Drawing.Image imageDown;

        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required method for Designer support - do not modify
        // the contents of this method with the code editor.
        private void InitializeComponent()
        {
            components = new Container();
            SuspendLayout();
            DropDownStyle = ComboBoxStyle.DropDownList;
            FlatStyle = FlatStyle.Flat;
            BackColor = Color.White;
            DrawMode = DrawMode.OwnerDrawVariable;
            ResumeLayout(false);
        }

        public Image ImageDropdownArrowNormal
        {
            get => imageNormal;
            set => imageNormal = value;
        }

        public Image ImageDropdownArrowHover
        {
            get => imageHover;
            set => imageHover = value;
        }

        public Image ImageDropdownArrowDown
        {
            get => imageDown;
            set => imageDown = value;
        }

        /// <summary>
        /// The setter is private and calls Invalidate only when the value actually changes, so
        /// repeated enter or leave events cause no extra repaints.
        /// </summary>
        public bool MouseIsOn 
        {
            get => _mouseIsOn;
            private set
            {
                if(_mouseIsOn != value)
                {
                    _mouseIsOn = value;
                    Invalidate();
                }
            }
        }

        static ComboBoxEx()
        {
            itemsStringFormat = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip);
            itemsStringFormat.LineAlignment = StringAlignment.Center;

            textBrush = new SolidBrush(Color.White);
            backBrush = new SolidBrush(Color.FromArgb(47, 43, 44));

            outlinePen = new Pen(Color.FromArgb(63, 58, 59));
        }

        public ComboBoxEx()
        {
            textLeftPadding = 4;
            InitializeComponent();
            
            // UserPaint makes the control call OnPaint for its closed face instead of leaving it
            // to the native drop-down list drawing.
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            UpdateStyles();

            DropDownHeight = 240;

            BackColor = Color.FromArgb(63, 58, 59);

            // Each image is filled in only if still null; all three fields start null, so a new
            // control always gets the resource images. SetImages can replace them later.
            ApplyDefaultAppearance();
        }

        private void ApplyDefaultAppearance()
        {
            Font = CommonUtility.Fonts.Font12;
            if (ImageDropdownArrowNormal == null)
            {
                ImageDropdownArrowNormal = Properties.Resources.ddbtn_n;
            }
            if (ImageDropdownArrowHover == null)
            {
                ImageDropdownArrowHover = Properties.Resources.ddbtn_h;
            }
            if (ImageDropdownArrowDown == null)
            {
                ImageDropdownArrowDown = Properties.Resources.ddbtn_d;
            }
        }

        public void SetImages(Image imgNormal, Image imgHover, Image imgDown)
        {
            ImageDropdownArrowNormal = imgNormal;
            ImageDropdownArrowHover = imgHover;
            ImageDropdownArrowDown = imgDown;
        }

        private void DrawDropdownArrow(System.Drawing.Graphics graphics)
        {
            Rectangle rect = ClientRectangle;
            Image img = MouseIsOn ? ImageDropdownArrowHover : ImageDropdownArrowNormal;
            SizeF imgSize = new SizeF(8, 5);
            float x, y;

            rect = ClientRectangle;
            // The arrow is always drawn at a fixed 8 by 5, whatever size the image is. For a 120
            // by 24 control, x = 120 - 1 - 8 = 111 and y = 0 + (24 - 5) / 2 = 9.5.
            x = rect.Width - 1 - imgSize.Width;
            rect = ClientRectangle;
            y = rect.Top + (rect.Height - imgSize.Height) / 2;

            graphics.DrawImage(img, x, y, imgSize.Width, imgSize.Height);
        }
        private void DrawText(System.Drawing.Graphics graphics)
        {
            Rectangle rect = ClientRectangle;
            int x1 = rect.Left + textLeftPadding;
            int y1 = rect.Top;
            // The control's full height is subtracted to keep a space at the right for the arrow;
            // for a 120 by 24 control the text gets 120 - 4 - 24 = 92 pixels.
            int widith1 = rect.Width - textLeftPadding - rect.Height;
            rect = new Rectangle(x1, y1, widith1, rect.Height);

            // With no selection (index -1), an empty string is drawn, leaving the face blank.
            string text = (SelectedIndex == -1) ? "" : Items[SelectedIndex].ToString();

            graphics.DrawString(text, Font, textBrush, (RectangleF)rect, itemsStringFormat);
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            base.OnDrawItem(e);
            // The edit area is painted by OnPaint, so only dropdown rows are drawn here.
            if ((e.State & DrawItemState.ComboBoxEdit) != 0) return;

            if (e.Index != -1)
            {
                string text = Items[e.Index].ToString();

                // A row whose text is null or empty returns without painting its background
                // either.
                if (!string.IsNullOrEmpty(text))
                {
                    int x2 = e.Bounds.X + textLeftPadding;
                    Rectangle bounds2 = e.Bounds;
                    int y1 = bounds2.Y;
                    Rectangle bounds3 = e.Bounds;
                    int width1 = bounds3.Width - textLeftPadding;
                    Rectangle bounds1 = e.Bounds;
                    int height1 = bounds1.Height;
                    Rectangle rect = new Rectangle(x2, y1, width1, height1);

                    // The Focus state marks the highlighted row, which gets the dark fill and an
                    // outline. Width and height are reduced by 1 to keep the outline inside the
                    // row bounds.
                    if ((e.State & DrawItemState.Focus) != 0)
                    {
                        e.Graphics.FillRectangle(backBrush, e.Bounds);
                        e.Graphics.DrawRectangle(outlinePen, e.Bounds.Left, e.Bounds.Top, e.Bounds.Width - 1, e.Bounds.Height - 1);
                    }
                    else
                    {
                        e.Graphics.FillRectangle(Brushes.DimGray, e.Bounds);
                    }

                    e.Graphics.DrawString(text, Font, textBrush, (RectangleF)rect, itemsStringFormat);
                }
                else
                {
                    return;
                }
            }
            else
            {
                return;
            }
        }

        protected override void OnDropDownClosed(EventArgs e)
        {
            base.OnDropDownClosed(e);
            Rectangle rect;
            // Cursor.Position is in screen coordinates, so the client rectangle is converted
            // before testing.
            rect = RectangleToScreen(ClientRectangle);

            if (rect.Contains(Cursor.Position) == false) MouseIsOn = false;
        }

        protected override void OnMeasureItem(MeasureItemEventArgs e)
        {
            base.OnMeasureItem(e);
            // The height is set before the index check, so out-of-range requests still get 24.
            e.ItemHeight = 24;

            if (e.Index < 0 || e.Index >= Items.Count)
            {
                return;
            }

            using (Graphics g = CreateGraphics())
            {
                SizeF sizeMsr;
                // A layout width of 10000 lets the text be measured effectively without wrapping.
                sizeMsr = g.MeasureString(Items[e.Index].ToString(), Font, 10000);
                Size size = sizeMsr.ToSize();
                // The font height, truncated, is added as a margin: a 150-pixel item with a
                // 16.4-pixel font needs 166. DropDownWidth only grows here and is never reduced.
                size.Width += (int)Math.Round(Microsoft.VisualBasic.Conversion.Fix(Font.GetHeight()));
                if (DropDownWidth < size.Width)
                {
                    DropDownWidth = size.Width;
                }
            }
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            MouseIsOn = true;
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            MouseIsOn = false;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // The text is drawn first and the arrow second, so the arrow is painted over any long
            // text.
            DrawText(e.Graphics);
            DrawDropdownArrow(e.Graphics);
        }
    }
}
