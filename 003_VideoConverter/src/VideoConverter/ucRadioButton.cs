/*
 * A radio button that draws itself: an 18x18 state image on the left, then its text on one
 * vertically centred line. Mouse enter and leave switch a private hover flag, and OnPaint uses it
 * to pick the image. Changing the text or adding a child control resizes the width to fit the
 * image, the spacing, the measured text and some padding. The constructor loads default images,
 * and SetImages or the image properties can replace them.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using CommonUtility;

namespace VideoConverter
{
    public class ucRadioButton : RadioButton
    {
        private static readonly int imageSpacing;

        private static readonly Size imageSize;

        private static readonly StringFormat textFormat;

        private bool isHover;

        private Image imageNormal;

        private Image imageHover;

        private Image imageDown;

        public Image ImageNormal
        {
            get
            {
                return imageNormal;
            }
            set
            {
                imageNormal = value;
            }
        }

        public Image ImageHover
        {
            get
            {
                return imageHover;
            }
            set
            {
                imageHover = value;
            }
        }

        public Image ImageDown
        {
            get
            {
                return imageDown;
            }
            set
            {
                imageDown = value;
            }
        }

        /// <summary>
        /// The setter only invalidates when the value actually changes, so repeated enter or leave
        /// events cause no extra repaints.
        /// </summary>
        private bool IsHover
        {
            get
            {
                return isHover;
            }
            set
            {
                if (isHover != value)
                {
                    isHover = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Every instance shares these values. NoWrap and NoClip keep the text on one line and let
        /// it draw past its rectangle rather than be cut off.
        /// </summary>
        static ucRadioButton()
        {
            imageSpacing = 4;
            imageSize = new Size(18, 18);
            StringFormat format = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip);
            format.LineAlignment = StringAlignment.Center;
            textFormat = format;
        }

        public ucRadioButton()
        {
            InitializeComponent();
            // UserPaint hands all drawing to OnPaint. AllPaintingInWmPaint and double buffering
            // keep the Clear-then-draw sequence from flickering.
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            UpdateStyles();
            InitializeImages();
        }

        private void InitializeComponent()
        {
            SuspendLayout();
            Cursor = Cursors.Hand;
            Size = new Size(200, 16);
            ResumeLayout(false);
        }

        /// <summary>
        /// Each null image gets a default. Because this runs from the constructor, all three
        /// defaults are loaded before any caller can set images.
        /// </summary>
        private void InitializeImages()
        {
            Font = Fonts.Font12;
            if (ImageNormal == null)
            {
                ImageNormal = (Image)NfGjtIRI4eLWYWwHlS.tIV6wp2ZuSNwtmJW46.zVyLN9TeTr();
            }
            if (ImageHover == null)
            {
                ImageHover = (Image)NfGjtIRI4eLWYWwHlS.tIV6wp2ZuSNwtmJW46.Y1vLud85Xx();
            }
            if (ImageDown == null)
            {
                ImageDown = (Image)NfGjtIRI4eLWYWwHlS.tIV6wp2ZuSNwtmJW46.gTnLTP4kvC();
            }
        }

        /// <summary>
        /// Nothing is invalidated here, so new images appear at the next repaint. A null image
        /// makes OnPaint skip drawing the image.
        /// </summary>
        public void SetImages(Image imgNormal, Image imgHover, Image imgDown)
        {
            ImageNormal = imgNormal;
            ImageHover = imgHover;
            ImageDown = imgDown;
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            UpdateWidth();
        }

        protected override void OnMouseEnter(EventArgs eventargs)
        {
            base.OnMouseEnter(eventargs);
            IsHover = true;
        }

        protected override void OnMouseLeave(EventArgs eventargs)
        {
            base.OnMouseLeave(eventargs);
            IsHover = false;
        }

        protected override void OnPaint(PaintEventArgs pevent)
        {
            Graphics graphics = pevent.Graphics;
            graphics.Clear(BackColor);

            Image image;
            // Checked wins over hover, so a checked button keeps the down image while the mouse is
            // over it.
            if (Checked)
            {
                image = ImageDown;
            }
            else if (IsHover)
            {
                image = ImageHover;
            }
            else
            {
                image = ImageNormal;
            }

            if (image != null)
            {
                Rectangle clientRect = ClientRectangle;
                // The image is centred vertically. At the default height of 16, the top is (16 -
                // 18) / 2 = -1, so the image overhangs by one pixel at the top and bottom.
                int imageTop = checked((int)Math.Round(clientRect.Top + (clientRect.Height - imageSize.Height) / 2d));
                graphics.DrawImage(image, clientRect.Left, imageTop, imageSize.Width, imageSize.Height);
            }

            if (string.IsNullOrEmpty(Text))
            {
                return;
            }

            // With Left at 0, the text starts at 0 + 18 + 4 = 22, and its rectangle is
            // ClientRectangle.Width - 22 wide.
            int textLeft = checked(ClientRectangle.Left + imageSize.Width + imageSpacing);
            using (SolidBrush brush = new SolidBrush(ForeColor))
            {
                Rectangle textRect = ClientRectangle;
                graphics.DrawString(Text, Font, brush, new RectangleF(textLeft, textRect.Top, checked(textRect.Width - textLeft), textRect.Height), textFormat);
            }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            UpdateWidth();
        }

        private void UpdateWidth()
        {
            using (Graphics graphics = CreateGraphics())
            {
                // ToSize truncates the measured size. For example, text measured at 60.7 wide
                // gives 60, so Width = 18 + 4 + 60 + 12 = 94. Height is left unchanged.
                Size textSize = graphics.MeasureString(Text, Font, 2000, textFormat).ToSize();
                Width = checked(imageSize.Width + imageSpacing + textSize.Width + 12);
            }
        }
    }
}
