/*
 * Keeps the edit form's watermark and subtitle controls in step with the conversion task.
 * Watermarks live in ConvertTask.WatermarksSource, and OnWatermarksListChanged adds or removes one
 * ucWatermarkItem per entry. The position handlers pass the current row from one BindingSource to
 * another, and the transparency track bar writes into the selected watermark. LoadSubtitleSettings
 * turns the task's stored subtitle style values into font, colour, style, transparency, margin and
 * vertical-mode control states.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reactive.Linq;
using System.Windows.Forms;
using AssemConverter.Media.FFMpeg;
using Framework.Extension;
using Framework.Helper;
using Framework.SystemEx;
using VideoConverter;
using VideoConverter.Controls.Custom;

namespace VideoConverter
{
  public partial class FormEdit : FormSkinFramePop
  {
    /// <summary>
    /// The text box is cleared before and after LoadSubtitleSettings because the reload can put the
    /// task's subtitle path back. The style controls still get the task's values, but the path box
    /// ends up empty.
    /// </summary>
    private void OnSubtitleClearClick(object sender, EventArgs e)
    {
      txtSubtitle.Text = "";
      this.LoadSubtitleSettings();
      txtSubtitle.Text = "";
      ParameterChanged();
      SetSuntitleV_ModeUIStatus(false);
    }

    /// <summary>
    /// The value is written only when the IsClampNeq check on the position against -1 and Count
    /// passes and the current row is a Watermark.
    /// </summary>
    private void OnTransparencyChanged(object sender, EventArgs e)
    {
      if (!this.bsWatermark.Position.IsClampNeq(-1, this.bsWatermark.Count))
        return;

      if (!(this.bsWatermark.Current is Watermark))
        return;

      ((Watermark) this.bsWatermark.Current).Transparency = ((CustTrackBar) sender).Value;
    }

    private void OnBrowseSubtitleClick(object sender, EventArgs e)
    {
      // Takes the first chosen path, drops it if the file does not exist, and moves onto this
      // form's UI thread before handing it to the display method. Take(1) ends the subscription
      // after one path.
      Utils.GetOpenFilePaths(FileTypes.GetSubtitlesFilter(false), false).Select(filePaths => filePaths[0]).Where(new Func<string, bool>(File.Exists)).ObserveOn(new ControlSchedulerEx((Control) this)).Take(1).Subscribe(SubtitlesFileEditor5MetroTextBoxSubtitle_ShowFile);
      SetSuntitleV_ModeUIStatus(true);
    }

    private void OnWatermarkPositionChanged(object sender, EventArgs e)
    {
      // A sender that is not a BindingSource is ignored. Otherwise its current row is copied onto
      // bsWatermark.
      BindingSource source = sender as BindingSource;
      if (source == null)
        return;

      this.bsWatermark.Position = source.Position;
    }

    private void OnSourcePositionChanged(object sender, EventArgs e)
    {
      // Covers chained binding sources: when the sender's DataSource is itself a BindingSource,
      // the sender's position is pushed down to that inner source.
      BindingSource source = sender as BindingSource;

      object o = null;

      if (source != null)
        o = source.DataSource;

      BindingSource target = o as BindingSource;
      if (target == null)
        return;

      target.Position = source.Position;
    }

    private void RestoreWatermarks()
    {
        // Works on a deep clone, so later edits do not change originalWatermarks. Transparency is
        // clamped to 0..100, so a stored 120 becomes 100.
        Watermark[] watermarks = originalWatermarks.DeepClone();
        ((IEnumerable<Watermark>) watermarks).ForEach<Watermark>((Action<Watermark>) (i => i.Transparency = i.Transparency.Clamp(0, 100)));
        BindingSource source = ConvertTask.WatermarksSource;
        // Binding is suspended while the list is cleared and refilled, then resumed once all
        // clones are added.
        source.SuspendBinding();
        source.Clear();
        Framework.Extension.IEnumerableExt.AddRangeObjects<BindingSource, Watermark>(source, (IEnumerable<Watermark>) watermarks);
        source.ResumeBinding();
    }

    private void OnWatermarksListChanged(object sender, ListChangedEventArgs e)
    {
      BindingSource source = sender as BindingSource;
      if (source == null)
        return;

      // Only Reset, ItemAdded and ItemDeleted change which watermarks exist, so other change types
      // are ignored.
      if (e.ListChangedType != ListChangedType.Reset && e.ListChangedType != ListChangedType.ItemAdded && e.ListChangedType != ListChangedType.ItemDeleted)
        return;

      btnWatermarkRemove.Enabled = source.Count > 0;
      // An empty list disables the transparency track bar, but a non-empty one does not enable it
      // here.
      if (source.Count <= 0)
        tbWaterMarkT.Enabled = false;

      // Layout is suspended while controls are added or removed and resumed before the refresh.
      flpWatermarkItems.SuspendLayout();
      switch (e.ListChangedType)
      {
        case ListChangedType.Reset:
          if (source.Count <= 0)
          {
            flpWatermarkItems.Controls.Clear();
          }
          else
          {
            Watermark[] remaining = source.OfType<Watermark>().ToArray();
            // Removes each item control whose tagged Watermark is no longer in the source.
            flpWatermarkItems.Controls.OfType<ucWatermarkItem>().Where(c => !remaining.Contains(c.Tag as Watermark)).ToArray().ForEach(FilterItemEventUC_RemoveItem);
          }
          break;
        case ListChangedType.ItemAdded:
          {
            Watermark watermark = source[e.NewIndex] as Watermark;
            if (watermark == null)
              break;

            // The control is tagged with its Watermark, so a click can select the matching row
            // through IndexOf.
            ucWatermarkItem item = new ucWatermarkItem(watermark) { Tag = watermark };
            item.ReferenceSize = watermark.ReferenceSize;
            item.Click += (s, args) => source.Position = source.IndexOf(((Control) s).Tag);
            flpWatermarkItems.Controls.Add(item);
            // Moves the new control to the same index as its list entry, so panel order matches
            // list order.
            flpWatermarkItems.Controls.SetChildIndex(item, e.NewIndex);
            // While the panel's Tag is null, the modal overlay shows only for watermarks whose
            // Text is empty.
            if (flpWatermarkItems.Tag == null)
              item.SetModalVisible(item.Tag != null && string.IsNullOrEmpty(((Watermark) item.Tag).Text));
          }
          break;
        case ListChangedType.ItemDeleted:
          {
            Watermark[] remaining = source.OfType<Watermark>().ToArray();
            // Controls whose watermark has left the list are passed to
            // FilterItemEventUC_Parameterchanged.
            flpWatermarkItems.Controls.OfType<ucWatermarkItem>().Where(c => !remaining.Contains(c.Tag as Watermark)).ToArray().ForEach(FilterItemEventUC_Parameterchanged);
          }
          break;
      }
      flpWatermarkItems.ResumeLayout(true);
      flpWatermarkItems.Refresh();
    }

    private void LoadSubtitleSettings()
    {
      SetSuntitleV_ModeUIStatus(false);
      var task = ConvertTask.Task;
      // The margin track bar's maximum is half the input height, so 1080 gives 540. An unknown
      // height (0 or less) gives 100.
      tbSubtitleP.MaxValue = checked((int) Math.Round(task.in_reso_h > 0 ? task.in_reso_h / 2d : 100d));

      float fontSize;
      // The estimated size is used for new Font objects when the task has no font name.
      using (Graphics graphics = this.CreateGraphics())
        fontSize = FontExtension.EstimateMaxFontSize(graphics, AppCore.PFonts.DefaultSubtitleFontFamily, task.out_reso_w, aksnoU29cxKuygDFt7Aq(25600), 0.1f, 1f, 1000f);

      // Without subtitle info, every control gets its default and the vertical mode is bottom.
      if (task.sub_info == null)
      {
        txtSubtitle.Text = null;
        btnSubtitleFont.Tag = Tuple.Create(new Font(AppCore.PFonts.DefaultSubtitleFontFamily, fontSize), SubtitleStyleParams.DefaultSubtitleFontColor);
        btnSubtitleCharset.Tag = aksnoU29cxKuygDFt7Aq(2712);
        cmbSubtitleStyle.SelectedItem = SubtitleStyleColors.Empty;
        tbSubtitleT.Value = 0;
        tbSubtitleP.Value = 0;
        UpdateMarginV_ModeButtonStatus(btnSubtitleBottom.Tag.ToString());
        return;
      }

      txtSubtitle.Text = null;
      // A subtitle path equal to the input file (ignoring case) leaves the path box empty and the
      // vertical-mode UI off.
      if (!string.Equals(task.sub_info.subtitles_path, task.in_file, StringComparison.OrdinalIgnoreCase))
      {
        txtSubtitle.Text = task.sub_info.subtitles_path;
        SetSuntitleV_ModeUIStatus(true);
      }

      var subtitleParams = task.sub_info.subtitle_params;
      Color primaryColour = ParseAssColor(subtitleParams.pPrimaryColour, aksnoU29cxKuygDFt7Aq(25670));

      Font font;
      if (string.IsNullOrEmpty(subtitleParams.pFontname))
      {
        font = new Font(AppCore.PFonts.DefaultSubtitleFontFamily, fontSize);
      }
      else
      {
        // A negative flag value turns a style on, so pBold "-1" gives Bold and "0" gives Regular.
        // int.Parse throws on text that is not a number.
        FontStyle style = (int.Parse(subtitleParams.pBold) >= 0 ? FontStyle.Regular : FontStyle.Bold)
          | (int.Parse(subtitleParams.pItalic) >= 0 ? FontStyle.Regular : FontStyle.Italic)
          | (int.Parse(subtitleParams.pUnderline) >= 0 ? FontStyle.Regular : FontStyle.Underline)
          | (int.Parse(subtitleParams.pStrikeOut) >= 0 ? FontStyle.Regular : FontStyle.Strikeout);
        // The size is read with the invariant culture and applied in pixels. The character set
        // comes from the task's code page.
        font = new Font(subtitleParams.pFontname, float.Parse(subtitleParams.pFontSize, CultureInfo.InvariantCulture), style, GraphicsUnit.Pixel, CharSetOfCodePage(task.sub_info.codec_page));
      }

      Tuple<Font, Color> fontAndColor = Tuple.Create(font, primaryColour != Color.Empty ? primaryColour : SubtitleStyleParams.DefaultSubtitleFontColor);
      btnSubtitleFont.Tag = fontAndColor;
      // A code page of 0 or less stores a fixed string instead of the number.
      btnSubtitleCharset.Tag = task.sub_info.codec_page <= 0 ? (object) aksnoU29cxKuygDFt7Aq(2712) : task.sub_info.codec_page.ToString(CultureInfo.InvariantCulture);
      cmbSubtitleStyle.SampleTextFont = fontAndColor.Item1;
      cmbSubtitleStyle.SampleTextColor = fontAndColor.Item2 != Color.Empty ? Color.FromArgb(255, fontAndColor.Item2) : SubtitleStyleParams.DefaultSubtitleFontColor;

      SubtitleStyleColors styleColors = new SubtitleStyleColors();
      // Which border style value matches decides whether the outline colour is used as the back
      // colour or as the border colour.
      styleColors.TextBackColor = string.Compare(subtitleParams.pBorderStyle, aksnoU29cxKuygDFt7Aq(25678), false) == 0 ? ParseAssColor(subtitleParams.pOutlineColour, aksnoU29cxKuygDFt7Aq(25670)) : Color.Empty;
      styleColors.TextBorderColor = string.Compare(subtitleParams.pBorderStyle, aksnoU29cxKuygDFt7Aq(2472), false) == 0 ? ParseAssColor(subtitleParams.pOutlineColour, aksnoU29cxKuygDFt7Aq(25670)) : Color.Empty;
      styleColors.TextShadowColor = ParseAssColor(subtitleParams.pShadow, aksnoU29cxKuygDFt7Aq(25670));

      // Every non-empty style colour is made fully opaque for the preview.
      if (!styleColors.TextBackColor.IsEmpty)
        styleColors.TextBackColor = Color.FromArgb(255, styleColors.TextBackColor);
      if (!styleColors.TextBorderColor.IsEmpty)
        styleColors.TextBorderColor = Color.FromArgb(255, styleColors.TextBorderColor);
      if (!styleColors.TextShadowColor.IsEmpty)
        styleColors.TextShadowColor = Color.FromArgb(255, styleColors.TextShadowColor);

      cmbSubtitleStyle.SelectedItem = styleColors;
      // Maps alpha 0..255 onto 0..100, so A=255 gives 100 and A=128 gives 50.
      tbSubtitleT.Value = Convert.ToInt32(primaryColour.A / 2.55);
      tbSubtitleP.Value = int.Parse(subtitleParams.pMarginV);

      int alignment = int.Parse(subtitleParams.pAlignment);
      // Bit 8 selects middle and bit 4 selects top, and middle wins when both are set. So 10 gives
      // middle, 5 gives top and 2 gives bottom.
      if ((alignment & 8) != 0)
        UpdateMarginV_ModeButtonStatus(btnSubtitleMiddle.Tag.ToString());
      else if ((alignment & 4) != 0)
        UpdateMarginV_ModeButtonStatus(btnSubtitleTop.Tag.ToString());
      else
        UpdateMarginV_ModeButtonStatus(btnSubtitleBottom.Tag.ToString());
    }
  }
}
