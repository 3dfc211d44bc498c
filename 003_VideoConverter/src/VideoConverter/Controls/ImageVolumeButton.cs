/*
 * A drop-down button that opens a vertical volume slider as a separate form and keeps its own
 * Volume in step with that slider in both directions. Volume is clamped to 0–100, and zero counts
 * as muted. While muted, the image getters and RefreshImages use the "Muted" image set, chosen by
 * button state. Otherwise they defer to the base button. A small layout holder class with eight
 * rectangles, a point and an owner sits at the end.
 */
using Framework;
using Framework.Extension;
using System;
using System.Runtime.CompilerServices;
using System.Linq.Expressions;
using VideoConverter.TrackBars;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel;

namespace VideoConverter.Controls
{
    public class ImageVolumeButton : ImageDropDownButton
    {
        /// <summary>
        /// The slider form is created once in the constructor and becomes this button's
        /// DropDownForm, so opening the drop-down shows it.
        /// </summary>
        private readonly VolumeVertical volumeTrackBar;
        /// <summary>
        /// Cached by the DisableImageMuted setters so RefreshImages can test for a disabled muted
        /// image without re-reading the property.
        /// </summary>
        private bool hasDisableImageMuted;
        private bool hasDisableBackgroundImageMuted;
        private Image disableImageMuted;
        private Image disableBackgroundImageMuted;
        /// <summary>
        /// Backing value kept in 0–100 by the Volume setter. Zero switches every image lookup to
        /// the muted set.
        /// </summary>
        private int volume;
        private Image downBackgroundImageMuted;
        private Image downImageMuted;
        private Image hoverBackgroundImageMuted;
        private Image hoverImageMuted;
        private Image normalBackgroundImageMuted;
        private Image normalImageMuted;

        public ImageVolumeButton()
        {
            InitializeComponent();
            volumeTrackBar = new VolumeVertical();
            // Assigns the field directly rather than the property, so SetProperty and Refresh do
            // not run during construction.
            volume = volumeTrackBar.VolumeValue;
            volumeTrackBar.VisibleChanged += OnVolumeTrackBarVisibleChanged;
            volumeTrackBar.VolumeValueChanged += OnVolumeTrackBarVolumeChanged;
            // These setters are private and hidden from the designer, so the drop-down form and
            // the show-as-form mode can only be set here.
            DropDownForm = volumeTrackBar;
            ShowAsForm = true;
        }

        public Image DisableBackgroundImageMuted
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return disableBackgroundImageMuted; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                disableBackgroundImageMuted = value;
                // Reads back through the getter just assigned, so the flag is true exactly when a
                // non-null image was stored.
                hasDisableBackgroundImageMuted = DisableBackgroundImageMuted != null;
            }
        }

        public Image DisableImageMuted
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return disableImageMuted; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                disableImageMuted = value;
                hasDisableImageMuted = DisableImageMuted != null;
            }
        }

        public Image DownBackgroundImageMuted
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return downBackgroundImageMuted; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { downBackgroundImageMuted = value; }
        }

        public Image DownImageMuted
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return downImageMuted; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { downImageMuted = value; }
        }

        [Browsable(false)]
        public Form DropDownForm
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return base.DropDownForm; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set { base.DropDownForm = value; }
        }

        public Image HoverBackgroundImageMuted
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return hoverBackgroundImageMuted; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { hoverBackgroundImageMuted = value; }
        }

        public Image HoverImageMuted
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return hoverImageMuted; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { hoverImageMuted = value; }
        }

        public Image NormalBackgroundImageMuted
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return normalBackgroundImageMuted; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { normalBackgroundImageMuted = value; }
        }

        public Image NormalImageMuted
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return normalImageMuted; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { normalImageMuted = value; }
        }

        [DefaultValue(true)]
        [Browsable(false)]
        public bool ShowAsForm
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return base.ShowAsForm; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set { base.ShowAsForm = value; }
        }

        [Bindable(true, BindingDirection.TwoWay)]
        public int Volume
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return volume; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                int oldVolume = Volume;
                // The value is clamped before comparison: 150 stores 100 and -5 stores 0. When
                // SetProperty returns false, neither the slider nor the images are touched.
                if (!SetProperty(ref volume, value.Clamp(0, 100), () => Volume))
                {
                    return;
                }
                volumeTrackBar.VolumeValue = Volume;
                // A redraw is needed only when the value crosses the muted boundary. 30→0 and 0→10
                // refresh, while 30→50 does not, because the images stay the same.
                if (oldVolume > 0 ? Volume <= 0 : Volume > 0)
                {
                    Refresh();
                }
            }
        } // Volume

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool CanDrawBackgroundDesignMode()
        {
            // Design-mode background drawing is allowed only for this exact type, not for
            // subclasses.
            return GetType() == typeof(ImageVolumeButton);
        }

        /// <summary>
        /// When muted, state is checked in order: disabled, then checked or pressed, then hover,
        /// then normal. A missing image falls back to the normal muted one, then to the base image.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override Image GetBackgroundImage()
        {
            if (Volume > 0)
            {
                return base.GetBackgroundImage();
            }
            Image image;
            if (Disabled || !Enabled)
            {
                image = DisableBackgroundImageMuted;
            }
            else if (Checked || IsDown)
            {
                image = DownBackgroundImageMuted;
            }
            else
            {
                image = IsHover ? HoverBackgroundImageMuted : NormalBackgroundImageMuted;
            }
            if (image == null)
            {
                image = NormalBackgroundImageMuted;
            }
            return image ?? base.GetBackgroundImage();
        } // GetBackgroundImage

        /// <summary>
        /// Mirrors GetBackgroundImage for the foreground image, with the same state order and the
        /// same two fallbacks.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override Image GetImage()
        {
            if (Volume > 0)
            {
                return base.GetImage();
            }
            Image image;
            if (Disabled || !Enabled)
            {
                image = DisableImageMuted;
            }
            else if (Checked || IsDown)
            {
                image = DownImageMuted;
            }
            else
            {
                image = IsHover ? HoverImageMuted : NormalImageMuted;
            }
            if (image == null)
            {
                image = NormalImageMuted;
            }
            return image ?? base.GetImage();
        }

        /// <summary>
        /// All flat-style border and state colours are made transparent, so only the supplied
        /// images show the button's state.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InitializeComponent()
        {
            SuspendLayout();
            FlatAppearance.BorderColor = Color.FromArgb(0, 0, 0, 0);
            FlatAppearance.BorderSize = 0;
            FlatAppearance.CheckedBackColor = Color.Transparent;
            FlatAppearance.MouseDownBackColor = Color.Transparent;
            FlatAppearance.MouseOverBackColor = Color.Transparent;
            ShowAsForm = true;
            ResumeLayout(false);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void RefreshImages()
        {
            // When the volume is above zero the base call sets the images and the muted
            // assignments below are skipped.
            if (Volume > 0)
            {
                base.RefreshImages();
                return;
            }
            // When disabled, a set disabled muted image is used directly. Otherwise the getter's
            // fallback chain applies, ending at the normal muted image or the base image.
            if (Disabled || !Enabled)
            {
                BackgroundImage = hasDisableBackgroundImageMuted ? DisableBackgroundImageMuted : GetBackgroundImage();
                Image = hasDisableImageMuted ? DisableImageMuted : GetImage();
            }
            else
            {
                BackgroundImage = GetBackgroundImage();
                Image = GetImage();
            }
        } // RefreshImages

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnVolumeTrackBarVisibleChanged(object sender, EventArgs e)
        {
            // Only the slider being shown is handled; hiding it needs no work.
            if (!volumeTrackBar.Visible)
            {
                return;
            }
            // The slider is resynced before display so it shows any Volume set in code while it
            // was hidden.
            volumeTrackBar.VolumeValue = Volume;
            // The point passed is the button's horizontal centre, one pixel above its top edge, in
            // screen coordinates. Math.Round rounds halves to even, so a width of 25 gives 12.
            volumeTrackBar.SetLocation(PointToScreen(new Point((int)Math.Round(Width / 2d), -1)));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnVolumeTrackBarVolumeChanged(object sender, EventArgs e)
        {
            // Slider changes go through the Volume setter, so clamping and the muted-boundary
            // refresh apply to them too.
            Volume = volumeTrackBar.VolumeValue;
        }
    } // class ImageVolumeButton
}
namespace VideoConverter.Layout
{
    /// <summary>
    /// Holds eight rectangles, a location and an owner as public-to-assembly fields. Only Owner is
    /// set on construction, and the rest start at their default empty values.
    /// </summary>
    internal class ItemLayout
    {
        internal Rectangle Rect1;
        internal Rectangle Rect2;
        internal Rectangle Rect3;
        internal Rectangle Rect4;
        internal Rectangle Rect5;
        internal Rectangle Rect6;
        internal Rectangle Rect7;
        internal Point Location;
        /// <summary>
        /// Stored as a plain object with no type check, so any owner, including null, is accepted.
        /// </summary>
        internal object Owner;
        internal Rectangle Rect8;

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal ItemLayout(object owner)
        {
            Owner = owner;
        }
    }
}
