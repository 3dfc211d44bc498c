/*
 * Draws every profile row of a list box by hand and tracks the pointer over those rows. DrawItem
 * fills each row with background and text colours picked by state (selected, hovered or normal),
 * adds an arrow on the selected row, and draws a per-profile icon. The icon is found by name and
 * cached in a table shared by all instances. MouseMove sets a hand cursor over the info-icon spot
 * of the selected row. MouseClick uses that cursor as its hit test, so it acts only after
 * MouseMove has run for the same spot.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using CommonUtility;
using Framework.Extension;
using ProfileImages;
using VideoConverter.ProfileManager;

namespace VideoConverter.ProFileControls;

public class ImageListBoxProfile : ImageListBox
{
	/// <summary>
	/// Keys are lower-cased image names and values are the resolved Image, so each name is looked
	/// up once for the whole process. Missing names are cached with their fallback image too.
	/// </summary>
	private static readonly Hashtable ImageProfileInfoHashtable = (Hashtable)Hashtable.Synchronized(new Hashtable());

	/// <summary>
	/// Items reads as a new array copied from the base list, so changing the array does not change
	/// the list. The Cast throws if the base list holds any object that is not a Profile.
	/// </summary>
	public new Profile[] Items
	{
		get
		{
			return new ArrayList(base.Items).Cast<Profile>().ToArray();
		}
		set
		{
			// Updates are suspended while the list is cleared and refilled, so it repaints once. A
			// null or empty value leaves the list empty.
			BeginUpdate();
			base.Items.Clear();
			if (value != null && value.Length != 0)
			{
				base.Items.AddRange(value.Cast<object>().ToArray());
			}
			EndUpdate();
		}
	}

	static ImageListBoxProfile()
	{
	}

	public ImageListBoxProfile()
	{
		DrawItem += ImageListBoxProfile_DrawItem;
		MouseMove += ImageListBoxProfile_MouseMove;
		MouseClick += ImageListBoxProfile_MouseClick;
	}

	private static Dictionary<string, string> GetProfileTipInfo()
	{
		return null;
	}

	/// <summary>
	/// The name is chosen in order: audio profiles always get "icon_audio_m", then a non-empty
	/// ImageName, then Name. For example, a video profile with an empty ImageName and Name "MP4"
	/// gets the key "mp4".
	/// </summary>
	private static Image GetProfileImage(object item)
	{
		string imageName;
		if (((Profile)item).Type == Profile.FormatType.Audio)
		{
			imageName = "icon_audio_m";
		}
		else if (!string.IsNullOrEmpty(((Profile)item).ImageName))
		{
			imageName = ((Profile)item).ImageName;
		}
		else
		{
			imageName = ((Profile)item).Name;
		}
		string imageKeyName = string.Format("{0}", imageName).ToLowerInvariant();
		object obj = ImageProfileInfoHashtable[imageKeyName];
		if (obj == null)
		{
			// The key is passed to RuntimeExt.InvokeStaticGetProperty on the Images type. Any
			// result that is not an Image falls back to profile_mp4.
			Image image = (RuntimeExt.InvokeStaticGetProperty(imageKeyName, typeof(Images), new object[0]) as Image) ?? Images.profile_mp4;
			ImageProfileInfoHashtable[imageKeyName] = image;
			obj = image;
		}
		return obj as Image;
	}

	private void ImageListBoxProfile_DrawItem(object sender, DrawItemEventArgs args)
	{
		if (base.Items.Count <= 0)
		{
			return;
		}
		// Rows whose index lies outside 0..Count-1 are skipped, such as the -1 index a list box
		// can raise.
		if (!MathExt.IsClamp(args.Index, 0, base.Items.Count - 1))
		{
			return;
		}
		Profile profile = base.Items[args.Index] as Profile;
		if (profile == null)
		{
			return;
		}
		Rectangle bounds = args.Bounds;
		// The row is painted into a buffer sized to its bounds, then copied out once, so the row
		// does not flicker.
		BufferedGraphics bufferedGraphics = BufferedGraphicsManager.Current.Allocate(args.Graphics, bounds);
		try
		{
			Graphics graphics = bufferedGraphics.Graphics;
			// Mono's buffer starts at the row's corner; moved to the row, as on Windows, so rows below the first land in it.
			if (graphics.Transform.OffsetX == 0 && graphics.Transform.OffsetY == 0)
			{
				graphics.TranslateTransform(-bounds.X, -bounds.Y);
			}
			graphics.SmoothingMode = SmoothingMode.AntiAlias;
			graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit;
			graphics.PixelOffsetMode = PixelOffsetMode.Half;
			// The text starts 42px in, past the icon column, and is centred on ItemHeight. With
			// ItemHeight 30 and text 14 high, it is drawn 8px below the row top.
			string text = "·" + profile.Name;
			SizeF sizeF = graphics.MeasureString(text, args.Font);
			if ((args.State & DrawItemState.Selected) == DrawItemState.Selected)
			{
				SolidBrush solidBrush = new SolidBrush((!DownBackColor.IsEmpty) ? DownBackColor : NormalBackColor);
				try
				{
					graphics.FillRectangle(solidBrush, bounds);
				}
				finally
				{
					solidBrush?.Dispose();
				}
				SolidBrush solidBrush2 = new SolidBrush((!DownForeColor.IsEmpty) ? DownForeColor : NormalForeColor);
				try
				{
					graphics.DrawString(text, args.Font, solidBrush2, bounds.Left + 42, (float)bounds.Top + ((float)ItemHeight - sizeF.Height) / 2f);
				}
				finally
				{
					solidBrush2?.Dispose();
				}
				graphics.DrawImageUnscaled(Images.profile_arrow_in, bounds.Right - Images.profile_arrow_in.Width - 10, (int)Math.Round((double)bounds.Top + ((double)bounds.Height - (double)Images.profile_arrow_in.Height) / 2.0));
				Dictionary<string, string> profileTipInfo = GetProfileTipInfo();
				if (profileTipInfo != null && profileTipInfo.Any((KeyValuePair<string, string> pair) => string.Equals(profile.Name, pair.Key, StringComparison.OrdinalIgnoreCase)))
				{
					// The info icon sits 30px from the right edge, centred vertically. MouseMove
					// recomputes the same spot for its hit test, so the two formulas must change
					// together.
					graphics.DrawImageUnscaled(Images.profile_info, bounds.Right - Images.profile_info.Width - 30, (int)Math.Round((double)bounds.Top + ((double)bounds.Height - (double)Images.profile_info.Height) / 2.0));
				}
			}
			else if ((args.State & DrawItemState.HotLight) == DrawItemState.HotLight || args.Index == IndexFromPoint(PointToClient(Control.MousePosition)))
			{
				SolidBrush solidBrush3 = new SolidBrush((!HoverBackColor.IsEmpty) ? HoverBackColor : NormalBackColor);
				try
				{
					graphics.FillRectangle(solidBrush3, bounds);
				}
				finally
				{
					solidBrush3?.Dispose();
				}
				SolidBrush solidBrush4 = new SolidBrush((!HoverForeColor.IsEmpty) ? HoverForeColor : NormalForeColor);
				try
				{
					graphics.DrawString(text, args.Font, solidBrush4, bounds.Left + 42, (float)bounds.Top + ((float)ItemHeight - sizeF.Height) / 2f);
				}
				finally
				{
					solidBrush4?.Dispose();
				}
			}
			else
			{
				SolidBrush solidBrush5 = new SolidBrush(NormalBackColor);
				try
				{
					graphics.FillRectangle(solidBrush5, bounds);
				}
				finally
				{
					solidBrush5?.Dispose();
				}
				SolidBrush solidBrush6 = new SolidBrush(NormalForeColor);
				try
				{
					graphics.DrawString(text, args.Font, solidBrush6, bounds.Left + 42, (float)bounds.Top + ((float)ItemHeight - sizeF.Height) / 2f);
				}
				finally
				{
					solidBrush6?.Dispose();
				}
			}
			Image profileImage = GetProfileImage(profile);
			// The icon is centred in a 24px column that starts 18px in. A 16px-wide icon lands at
			// Left+22.
			graphics.DrawImageUnscaled(profileImage, (int)Math.Round((double)bounds.Left + 18.0 + (24.0 - (double)profileImage.Width) / 2.0), (int)Math.Round((double)bounds.Top + ((double)ItemHeight - (double)profileImage.Height) / 2.0));
			bufferedGraphics.Render();
		}
		finally
		{
			bufferedGraphics?.Dispose();
		}
	}

	/// <summary>
	/// The hand cursor is set only when the pointer is on the info icon of the selected row and
	/// that profile's name is a key in the tip table. In every other case the cursor is reset.
	/// </summary>
	private void ImageListBoxProfile_MouseMove(object sender, MouseEventArgs args)
	{
		ListBox listBox = sender as ListBox;
		if (listBox == null)
		{
			return;
		}
		if (listBox.Items.Count > 0)
		{
			int num = IndexFromPoint(args.Location);
			if (MathExt.IsClamp(num, 0, listBox.Items.Count - 1) && num == listBox.SelectedIndex)
			{
				Profile profile = listBox.Items[num] as Profile;
				if (profile != null)
				{
					Dictionary<string, string> profileTipInfo = GetProfileTipInfo();
					// This match uses the dictionary's own key comparer, while DrawItem compares
					// names case-insensitively.
					if (profileTipInfo != null && profileTipInfo.ContainsKey(profile.Name))
					{
						Rectangle rectangle = GetItemRectangle(num);
						Point point = new Point(rectangle.Right - Images.profile_info.Width - 30, (int)Math.Round((double)rectangle.Top + ((double)rectangle.Height - (double)Images.profile_info.Height) / 2.0));
						Rectangle rectangle2 = new Rectangle(point, Images.profile_info.Size);
						if (rectangle2.Contains(args.Location))
						{
							listBox.Cursor = Cursors.Hand;
							return;
						}
					}
				}
			}
		}
		listBox.ResetCursor();
	}

	private void ImageListBoxProfile_MouseClick(object sender, MouseEventArgs args)
	{
		ListBox listBox = sender as ListBox;
		if (listBox == null)
		{
			return;
		}
		if (listBox.Items.Count <= 0)
		{
			return;
		}
		// The cursor set by MouseMove serves as the hit test, so clicks anywhere except the info
		// icon return here.
		if (listBox.Cursor != Cursors.Hand)
		{
			return;
		}
		int num = IndexFromPoint(args.Location);
		if (!MathExt.IsClamp(num, 0, listBox.Items.Count - 1))
		{
			return;
		}
		if (num != listBox.SelectedIndex)
		{
			return;
		}
		Profile profile = listBox.Items[num] as Profile;
		if (profile == null)
		{
			return;
		}
		Dictionary<string, string> profileTipInfo = GetProfileTipInfo();
		if (profileTipInfo == null)
		{
			return;
		}
		profileTipInfo.ContainsKey(profile.Name);
	}
}
