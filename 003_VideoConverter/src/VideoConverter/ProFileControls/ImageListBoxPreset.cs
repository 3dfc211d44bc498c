/*
 * Shows a profile's presets as owner-drawn rows. Setting Item replaces the rows with that
 * profile's presets, and the DrawItem handler hooked up in the constructor paints each row into an
 * off-screen buffer. A row has a background and text colour picked by its selected, hovered or
 * normal state, a 16-pixel title, an info line, a codec label aligned right, an icon centred in a
 * 48-pixel column and a separator line. Icons come from Logo, which resolves a resource name,
 * reads the image by reflection and caches it in a static table shared by all instances.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using CommonUtility;
using Framework.Extension;
using VideoConverter.ProfileManager;

namespace VideoConverter.ProFileControls {
    public class ImageListBoxPreset : ImageListBox {
        /// <summary>
        /// Profile whose presets fill the list; null until Item is first set.
        /// </summary>
        Profile _Profile;

        public ImageListBoxPreset() {
            this.DrawItem += ImageListBoxPreset_DrawItem;
        }

        public Profile Item {
            get { return _Profile; }
            // Rows are reloaded only when a different profile is assigned, so assigning the same
            // one again leaves the list and its selection alone.
            set {
                if (_Profile != value) {
                    _Profile = value;
                    // Goes through the Items setter below, which clears the list before adding the
                    // presets.
                    this.Items = _Profile.Presets;
                }
            }
        }

        /// <summary>
        /// Hides the base collection with a typed view; the getter builds a new array on each call,
        /// so changing that array does not change the list.
        /// </summary>
        public new ProfilePreset[] Items {
            get {
                return base.Items.Cast<ProfilePreset>().ToArray();
            }
            set {
                // Redraw is suspended around the clear and add so the list repaints once; a null
                // or empty array leaves the list empty.
                this.BeginUpdate();
                base.Items.Clear();
                if (value != null && value.Length != 0) {
                    base.Items.AddRange(value.Cast<object>().ToArray());
                }
                this.EndUpdate();
            }
        }

        /// <summary>
        /// Icon cache shared by every instance and keyed by lowercase resource name. The synchronized
        /// wrapper makes concurrent writes to it safe.
        /// </summary>
        static readonly Hashtable ResLogo = Hashtable.Synchronized(new Hashtable());
        /// <summary>
        /// x is the profile and y the preset's image name. An audio profile always falls back to
        /// "btnAvi"; other profiles use their ImageName, or their Name when that is empty.
        /// </summary>
        static Image Logo(Profile x, string y)
          {
              string name;
              if (x.Type == Profile.FormatType.Audio)
              {
                  name = "btnAvi";
              } else
              {
                if (string.IsNullOrEmpty(x.ImageName))
                  {
                      name = x.Name;
                  } else
                  {
                      name = x.ImageName;
                  }
              }

              // The preset's image name wins over the profile's. For example, the "Same as source"
              // preset gives "profile_mp4_same_as_source" and the other MP4 presets "profile_mp4".
              string z = (string.IsNullOrEmpty(y) ? name : y).ToLowerInvariant();
              Image res = ResLogo[z] as Image;
              if (res != null)
              {
                  return res;
              }
              // Any name that does not yield an Image gets profile_mp4_same_as_source, and that
              // fallback is cached under the same key, so later lookups of that name skip
              // reflection.
              res = RuntimeExt.InvokeStaticGetProperty(z, typeof(ProfileImages.Images), new object[0]) as Image ??
                    ProfileImages.Images.profile_mp4_same_as_source;
              ResLogo[z] = res;
              return res;
          }

        void ImageListBoxPreset_DrawItem(object sender, DrawItemEventArgs args)
        {
            // Drops an index of -1, which is raised when there is no item, and any index past the
            // end.
            if (args.Index < 0 || args.Index > base.Items.Count - 1)
            {
                return;
            }

            ProfilePreset item = base.Items[args.Index] as ProfilePreset;
            if (item == null)
            {
                return;
            }
            Rectangle rect = args.Bounds;
            // The row is drawn off screen and copied in one step by Render, which avoids flicker
            // while painting the layers.
            using (BufferedGraphics bg = BufferedGraphicsManager.Current.Allocate(args.Graphics, rect))
            {
                Graphics g = bg.Graphics;
                // Mono's buffer starts at the row's corner; moved to the row, as on Windows, so rows below the first land in it.
                if (g.Transform.OffsetX == 0 && g.Transform.OffsetY == 0)
                    g.TranslateTransform(-rect.X, -rect.Y);
                g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit;
                g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.Half;

                // Joins the video and audio codecs, for example "h264" and "aac" give "h264/aac";
                // it is one codec when the other stream is missing, or empty when both are.
                var sCodec = item.Video != null ? (item.Audio != null ? String.Format("{0}/{1}", item.Video.Codec, item.Audio.Codec) : item.Video.Codec) : item.Audio != null ? item.Audio.Codec : String.Empty;
                // Audio-only with BitRate "128" gives "128kbps/" followed by the channel text; a
                // BitRate that is empty or "0" is left out. For video, Width "1280" and Height
                // "720" give "1280x720 (<VideoSize text>HD/)". "HD/" is added whenever both are
                // non-empty, whatever their values. With neither set, the NoVideoSize text is
                // shown.
                string sInfo = item.Video == null ? (item.Audio != null ? string.Format("{0}{1}", !string.IsNullOrEmpty(item.Audio.BitRate) && !string.Equals(item.Audio.BitRate, "0", StringComparison.OrdinalIgnoreCase) ? string.Format("{0}kbps/", item.Audio.BitRate) : "", new DisplayString(item.Audio.Channels)) : "") : (!string.IsNullOrEmpty(item.Video.Width) || !string.IsNullOrEmpty(item.Video.Height)) ? string.Format("{0}x{1} ({2}{3})", item.Video.Width, item.Video.Height, LangHelper.GetLang("VideoSize", "Video"), !string.IsNullOrEmpty(item.Video.Width) && !string.IsNullOrEmpty(item.Video.Height) ? "HD/" : "") : LangHelper.GetLang("NoVideoSize", "");
                // The title is localized through Key when there is one; otherwise the preset's
                // Name is shown as is.
                string sTitle = string.IsNullOrEmpty(item.Key) ? item.Name : LangHelper.GetLang(item.Key, "");

                // The measured width places the codec label so it ends 10 pixels from the row's
                // right edge.
                SizeF tSize = g.MeasureString(sCodec, args.Font);
                // The three branches differ only in colours; an empty Down or Hover colour falls
                // back to its Normal colour.
                if ((args.State & DrawItemState.Selected) == DrawItemState.Selected)
                {
                    using (SolidBrush myBrush = new SolidBrush(this.DownBackColor == Color.Empty ? this.NormalBackColor : this.DownBackColor))
                    {
                        g.FillRectangle(myBrush, rect);
                    }
                    using (SolidBrush myBrush = new SolidBrush(this.DownForeColor == Color.Empty ? this.NormalForeColor : this.DownForeColor))
                    {
                        using (Font IFontTitle = new Font(AppCore.PFonts.DefaultFontFamily, 16, GraphicsUnit.Pixel))
                            g.DrawString(sTitle, IFontTitle, myBrush, rect.Left + 64, rect.Top + 14);
                        g.DrawString(sInfo, args.Font, myBrush, rect.Left + 64, rect.Top + 42);
                        g.DrawString(sCodec, args.Font, myBrush, rect.Right - tSize.Width - 10, rect.Top + 42);
                    }
                }
                else if ((
                    (args.State & DrawItemState.HotLight) == DrawItemState.HotLight) || args.Index == this.IndexFromPoint(this.PointToClient(Control.MousePosition)))
                {
                    // A row counts as hovered when its state has HotLight or when the mouse
                    // pointer is over it.
                    using (SolidBrush myBrush = new SolidBrush(this.HoverBackColor == Color.Empty ? this.NormalBackColor : this.HoverBackColor))
                    {
                        g.FillRectangle(myBrush, rect);
                    }
                    using (SolidBrush myBrush = new SolidBrush(this.HoverForeColor == Color.Empty ? this.NormalForeColor : this.HoverForeColor))
                    {
                        using (Font IFontTitle = new Font(AppCore.PFonts.DefaultFontFamily, 16, GraphicsUnit.Pixel))
                            g.DrawString(sTitle, IFontTitle, myBrush, rect.Left + 64, rect.Top + 14);
                        g.DrawString(sInfo, args.Font, myBrush, rect.Left + 64, rect.Top + 42);
                        g.DrawString(sCodec, args.Font, myBrush, rect.Right - tSize.Width - 10, rect.Top + 42);
                    }
                }
                else
                {
                    using (SolidBrush myBrush = new SolidBrush(this.NormalBackColor))
                    {
                        g.FillRectangle(myBrush, rect);
                    }
                    using (SolidBrush myBrush = new SolidBrush(this.NormalForeColor))
                    {
                        using (Font IFontTitle = new Font(AppCore.PFonts.DefaultFontFamily, 16, GraphicsUnit.Pixel))
                            g.DrawString(sTitle, IFontTitle, myBrush, rect.Left + 64, rect.Top + 14);
                        g.DrawString(sInfo, args.Font, myBrush, rect.Left + 64, rect.Top + 42);
                        g.DrawString(sCodec, args.Font, myBrush, rect.Right - tSize.Width - 10, rect.Top + 42);
                    }
                }

                // The fallback name comes from the list's profile, not from the preset. An icon 32
                // pixels wide is drawn at rect.Left + 10 + 8, which centres it in the 48-pixel
                // column.
                Image iLogo = Logo(Item, item.ImageName);
                g.DrawImageUnscaled(iLogo, (int)Math.Round(rect.Left + 10 + (48 - iLogo.Width) / 2.0), (int)Math.Round(rect.Top + (this.ItemHeight - iLogo.Height) / 2.0));
                // A 2-pixel line along the row's bottom edge separates it from the next row.
                g.DrawLine(new Pen(Color.FromArgb(56, 53, 54), 2), new Point(rect.Left, rect.Bottom), new Point(rect.Right, rect.Bottom));
                // Copies the finished buffer onto the list's surface; nothing drawn above appears
                // until this call.
                bg.Render();
            }
        }
    }
}
