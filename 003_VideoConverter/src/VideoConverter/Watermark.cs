/*
 * Describes one overlay, either text or an image, placed by a rectangle stored as fractions of a
 * reference frame size. Property changes go through BindableBase's SetProperty, and several
 * setters only recompute when SetProperty reports a change. For the Image type, Text holds a file
 * path. Setting Text loads that file through a file lock, scales it and picks a default centered
 * rectangle. For the Text type, setting Text measures the string to place it, and Transparency
 * becomes an alpha-scaling ImageAttributes. Setting Type or ReferenceSize recomputes nothing, so
 * set them before Text and Transparency; replaced images and attributes are disposed.
 */
#pragma warning disable

using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.CompilerServices;
using Framework.Extension;
using Framework.Helper;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
    [Serializable]
    public class Watermark : BindableBase, IDisposable, IEquatable<Watermark>
    {
        /// <summary>
        /// None makes IsAvailable false, Image treats Text as a file path, and Text draws the Text
        /// string.
        /// </summary>
        public enum WatermarkType
        {
            None,
            Image,
            Text
        }

        /// <summary>
        /// A new value is made for each constructed instance and compared in Equals, so two
        /// watermarks built by the constructor never compare equal; only copies carrying the same
        /// value, such as a deserialized one, can.
        /// </summary>
        private readonly Guid _id;
        private bool _enabled;
        private Image _image;
        /// <summary>
        /// Excluded from serialization, so after deserialization this stays null until
        /// AdjustImgTransparency runs again; it is also left out of equality and hashing.
        /// </summary>
        [NonSerialized] private ImageAttributes _imageAttributes;
        /// <summary>
        /// When true, AdjustImgSize and AdjustTextRect leave Rectangle as it is instead of
        /// computing a default centered placement.
        /// </summary>
        private bool _isSetRectangle;
        /// <summary>
        /// Fractions of ReferenceSize (0 to 1 on each axis), as both adjust methods compute it, not
        /// pixels.
        /// </summary>
        private RectangleF _rectangle;
        private Size _referenceSize;
        /// <summary>
        /// The watermark string for the Text type, and the image file path for the Image type.
        /// </summary>
        private string _text;
        private Color _textColor;
        private Font _textFont;
        /// <summary>
        /// A percentage: 0 keeps the image opaque, and 100 makes it fully transparent and makes
        /// IsAvailable false.
        /// </summary>
        private int _transparency;
        private WatermarkType _type;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public Watermark()
        {
            // Type starts as None and Transparency as 0, and the Text and Transparency setters
            // only adjust for a matching Type, so nothing is loaded or measured until Type is set.
            _id = Guid.NewGuid();
            Enabled = true;
            TextFont = AppCore.PFonts.Font72;
            TextColor = Color.White;
        }

        public bool Enabled
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _enabled; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { SetProperty(ref _enabled, value, () => Enabled); }
        }

        public Image Image
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _image; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // The old image is disposed only when SetProperty reports a change, so assigning
                // the same instance again keeps it alive. An assigned image becomes owned here,
                // and a reference taken from the getter is invalid once it is replaced.
                var oldImage = _image;
                if (SetProperty(ref _image, value, () => Image))
                {
                    if (oldImage != null)
                    {
                        oldImage.Dispose();
                    }
                }
            }
        }

        public ImageAttributes ImageAttributes
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _imageAttributes; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // Same ownership rule as Image: the replaced attributes object is disposed after a
                // real change.
                var oldAttributes = _imageAttributes;
                if (SetProperty(ref _imageAttributes, value, () => ImageAttributes))
                {
                    if (oldAttributes != null)
                    {
                        oldAttributes.Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// True only when something would be drawn: enabled, a non-empty rectangle, transparency
        /// below 100, and either non-empty text for the Text type or a loaded image for the Image
        /// type.
        /// </summary>
        public bool IsAvailable
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                bool result;
                if (Enabled && !Rectangle.IsEmpty)
                {
                    if (Transparency < 100)
                    {
                        if (Type == WatermarkType.Text)
                        {
                            if (string.IsNullOrEmpty(Text))
                            {
                                result = false;
                            }
                            else
                            {
                                result = true;
                            }
                        }
                        else if (Type == WatermarkType.Image && Image != null)
                        {
                            result = true;
                        }
                        else
                        {
                            result = false;
                        }
                    }
                    else
                    {
                        result = false;
                    }
                }
                else
                {
                    result = false;
                }

                return result;
            }
        }

        public bool IsSetRectangle
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _isSetRectangle; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // Writes are ignored while Text is null or empty, so for a watermark without text
                // or path the flag can be neither set nor cleared.
                if (!string.IsNullOrEmpty(Text))
                {
                    SetProperty(ref _isSetRectangle, value, () => IsSetRectangle);
                }
            }
        }

        public RectangleF Rectangle
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _rectangle; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { SetProperty(ref _rectangle, value, () => Rectangle); }
        }

        public Size ReferenceSize
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _referenceSize; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { SetProperty(ref _referenceSize, value, () => ReferenceSize); }
        }

        public string Text
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _text; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // Keeps the previous path so its file lock can be released before the new file is
                // loaded.
                var file = _text;
                if (SetProperty(ref _text, value, () => Text))
                {
                    // Only the Type at the moment of assignment matters; changing Type afterwards
                    // does not reload the image or recompute the rectangle.
                    if (Type == WatermarkType.Image)
                    {
                        (file).ReleaseFileLock();
                        AdjustImgSize();
                    }
                    else if ((Type == WatermarkType.Text))
                    {
                        AdjustTextRect();
                    }
                }
            }
        }

        public Color TextColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _textColor; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { SetProperty(ref _textColor, value, () => TextColor); }
        }

        public Font TextFont
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _textFont; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { SetProperty(ref _textFont, value, () => TextFont); }
        }

        public int Transparency
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _transparency; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // Only image watermarks get a recomputed ImageAttributes; for other types the
                // value only affects IsAvailable within this class.
                if (SetProperty(ref _transparency, value, () => Transparency))
                {
                    if (Type == WatermarkType.Image)
                    {
                        AdjustImgTransparency();
                    }
                }
            }
        }

        public WatermarkType Type
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _type; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { SetProperty(ref _type, value, () => Type); }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected virtual void Dispose(bool disposing)
        {
            // The disposing flag is not consulted; both resources are disposed in either case.
            if (ImageAttributes != null)
            {
                ImageAttributes.Dispose();
            }

            if (Image != null)
            {
                Image.Dispose();
            }

            // Releases the lock that AdjustImgSize took through AcquireFileLock on the current
            // path.
            Text.ReleaseFileLock();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool Equals(Watermark other)
        {
            bool result;
            if (ReferenceEquals(other, null))
            {
                result = false;
            }
            else if ((ReferenceEquals(this, other)))
            {
                result = true;
            }
            else if ((_enabled == other._enabled && (_id == other._id) && Equals(_image, other._image) &&
                      _rectangle.Equals(other._rectangle) &&
                      _referenceSize.Equals(other._referenceSize) && string.Equals(_text, other._text) &&
                      _textColor.Equals(other._textColor) && Equals(_textFont, other._textFont) &&
                      _transparency == other._transparency) && _type == other._type)
            {
                result = true;
            }
            else
            {
                result = false;
            }

            return result;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool Equals(object obj)
        {
            bool result;
            if (obj == null)
            {
                result = false;
            }
            else if ((ReferenceEquals(this, obj)))
            {
                result = true;
            }
            else if ((obj.GetType() == GetType()))
            {
                result = Equals((Watermark) obj);
            }
            else
            {
                result = false;
            }

            return result;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override int GetHashCode()
        {
            // Mixes the same fields Equals compares, multiplying by 397 and XORing in each next
            // value; unchecked lets the overflow wrap. Every field but _id is mutable, so the hash
            // changes with any setting, and an instance must not be changed while it is a key in a
            // hashed collection.
            return
                unchecked
                    (((((((((_enabled.GetHashCode()*397
                            ^ _id.GetHashCode())*397
                           ^ ((_image == null) ? 0 : _image.GetHashCode()))*397
                          ^ _rectangle.GetHashCode())*397
                         ^ _referenceSize.GetHashCode())*397
                        ^ ((_text == null) ? 0 : _text.GetHashCode()))*397
                       ^ _textColor.GetHashCode())*397
                      ^ ((_textFont == null) ? 0 : _textFont.GetHashCode()))*397
                     ^ _transparency)*397
                    ^ ((int) _type));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool operator ==(Watermark left, Watermark right)
        {
            // The static object.Equals handles a null on either side before calling the virtual
            // Equals.
            return Equals(left, right);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool operator !=(Watermark left, Watermark right)
        {
            return !Equals(left, right);
        }

        /// <summary>
        /// Synchronized locks on this instance, so the three adjust methods never run at the same
        /// time on one watermark.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        internal void AdjustImgSize()
        {
            // Text is the image path here; if the file does not exist, Image is left unchanged.
            if (Type == WatermarkType.Image && File.Exists(Text))
            {
                try
                {
                    // The stream comes from the file lock, which is released again in the Text
                    // setter and in Dispose.
                    var img = Image.FromStream((Text).AcquireFileLock());
                    var referenceSize = ReferenceSize;

                    // Without a reference size, the image is used unscaled and no default
                    // rectangle is computed.
                    if (referenceSize.IsEmpty)
                    {
                        Image = img;
                    }
                    else
                    {
                        var size = img.Size;

                        // An image that fits inside the reference size on both axes, or has no
                        // size, is kept at its native size; only a larger one is scaled.
                        if (size.IsEmpty || size.Width <= referenceSize.Width && size.Height <= referenceSize.Height)
                        {
                            Image = img;
                        }
                        else
                        {
                            SizeF sizeF = size;
                            SizeF sizeF2;
                            float num = referenceSize.Width/sizeF.Width;
                            float num2 = referenceSize.Height/sizeF.Height;

                            if (num < num2)
                            {
                                sizeF2 = new SizeF(sizeF.Width*num2, referenceSize.Height);
                            }
                            else
                            {
                                sizeF2 = new SizeF(referenceSize.Width, sizeF.Height*num);
                            }

                            sizeF = sizeF2;

                            // The using block disposes the freshly loaded original once ScaleImage
                            // has produced the new bitmap, which becomes Image. img is repointed
                            // so the rectangle below uses the scaled dimensions.
                            using (var image = img)
                            {
                                Image image2 = image
                                    .ScaleImage(Size.Round(sizeF), System.Windows.Forms.ImageLayout.Zoom,
                                                global::System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic);
                                img = image2;
                                Image = image2;
                            }
                        }

                        // Default placement, centered, with the image's dominant axis at half the
                        // reference. Example: reference 1920x1080 and image 400x400 give
                        // 400/1920=0.208 <= 400/1080=0.370, so the size is 540x540 and the
                        // rectangle is (0.359375, 0.25, 0.28125, 0.5).
                        if (!IsSetRectangle)
                        {
                            var sizeF = SizeF.Empty;
                            if ((img.Width/(double) referenceSize.Width) <= (img.Height/(double) referenceSize.Height))
                            {
                                sizeF.Height = referenceSize.Height/2f;
                                sizeF.Width = sizeF.Height*img.Width/img.Height;
                            }
                            else
                            {
                                sizeF.Width = referenceSize.Width/2f;
                                sizeF.Height = sizeF.Width*img.Height/img.Width;
                            }

                            Rectangle = new RectangleF(
                                (referenceSize.Width - sizeF.Width)/2f/referenceSize.Width,
                                (referenceSize.Height - sizeF.Height)/2f/referenceSize.Height,
                                sizeF.Width/referenceSize.Width,
                                sizeF.Height/referenceSize.Height);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Any failure, such as an unreadable file or an undecodable image, is
                    // swallowed after the VB runtime error state is set and cleared; setting Image
                    // to null also disposes the previous image.
                    ProjectData.SetProjectError(ex);
                    Image = null;
                    ProjectData.ClearProjectError();
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        internal void AdjustImgTransparency()
        {
            try
            {
                // Only the alpha row is scaled, by 1 - Transparency/100. Example: Transparency 25
                // leaves each pixel's alpha at 0.75 of its value, and 100 gives 0, fully
                // transparent.
                var imageAttributes = new ImageAttributes();
                imageAttributes.SetColorMatrix(
                    new ColorMatrix(new[]
                                    {
                                        new[]
                                        {
                                            1f, 0f, 0f, 0f, 0f
                                        },
                                        new[]
                                        {
                                            0f, 1f, 0f, 0f, 0f
                                        },
                                        new[]
                                        {
                                            0f, 0f, 1f, 0f, 0f
                                        },
                                        new[]
                                        {
                                            0f, 0f, 0f, 1f - (Transparency/100f), 0f
                                        },
                                        new[]
                                        {
                                            0f, 0f, 0f, 0f, 1f
                                        }
                                    }), ColorMatrixFlag.Default, ColorAdjustType.Bitmap);

                // The setter disposes the attributes this replaces.
                ImageAttributes = imageAttributes;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ImageAttributes = null;
                ProjectData.ClearProjectError();
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        internal void AdjustTextRect()
        {
            // Skipped when the rectangle was set explicitly, when the type is not Text, or when no
            // reference size is known.
            if (Type == WatermarkType.Text && !IsSetRectangle)
            {
                Size referenceSize = ReferenceSize;
                if (!referenceSize.IsEmpty)
                {
                    string text;
                    if (string.IsNullOrEmpty(Text))
                    {
                        // A placeholder, so an empty watermark still gets a rectangle sized for
                        // sample text.
                        text = "Watermarker";
                    }
                    else
                    {
                        text = Text;
                    }

                    // Measures against the screen's device context, because there is no target
                    // bitmap at this point.
                    using (var graphics = Graphics.FromHwnd(IntPtr.Zero))
                    {
                        // Cloned so that changing FormatFlags does not alter the shared
                        // GenericTypographic instance; the typographic format measures without
                        // extra padding.
                        using (var @default = (StringFormat) StringFormat.GenericTypographic.Clone())
                        {
                            @default.FormatFlags = StringFormatFlags.MeasureTrailingSpaces |
                                                   (TextFont.GdiVerticalFont ? StringFormatFlags.DirectionVertical : 0);

                            var measured = graphics.MeasureString(text, TextFont, PointF.Empty, @default);
                            // The text height is a fifth of the frame, and its width follows the
                            // measured aspect ratio. Example: reference 1920x1080 and measured
                            // 400x100 give a height of 216 and a width of 864, so the size is
                            // (0.45, 0.2) and the location is (0.275, 0.4).
                            float height = referenceSize.Height/5f;
                            float width = height*measured.Width/measured.Height;

                            // Each fraction is capped at 1. For a measured size of 1200x100 the
                            // width would be 2592/1920=1.35, so it becomes 1 and the text spans
                            // the full width, no longer keeping its aspect ratio.
                            var sizeF = new SizeF(Math.Min(1f, width/referenceSize.Width),
                                                  Math.Min(1f, height/referenceSize.Height));

                            var location = new PointF((1f - sizeF.Width)/2f, (1f - sizeF.Height)/2f);
                            // Keeps the right and bottom edges at or inside 1 so the rectangle
                            // stays within the frame.
                            location = new PointF(Math.Min(1f - sizeF.Width, location.X),
                                                  Math.Min(1f - sizeF.Height, location.Y));
                            Rectangle = new RectangleF(location, sizeF);
                        }
                    }
                }
            }
        }
    }
}
