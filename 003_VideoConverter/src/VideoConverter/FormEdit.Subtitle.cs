/*
 * Keeps a conversion task's subtitle settings in step with the subtitle controls of the edit form:
 * font and colour, style, opacity, vertical margin, position and the external subtitle file path.
 * Each handler follows one pattern: if the task already has sub_info, it writes the control's
 * value into sub_info.subtitle_params as strings; if not, and txtSubtitle holds a path, it loads
 * sub_info with GetSubtitleInfo and sets subtitle_stream to -1; otherwise it reassigns
 * subtitle_stream. The handlers then call ParameterChanged, except the position handler when its
 * sender is not an ImageButton. Style params are only filled in once sub_info exists, so a handler
 * run without it only loads the file.
 */
using Framework;
using Framework.Extension;
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Threading.Tasks;
using System.Windows.Forms;
using VideoConverter.Controls;
using VideoConverter.Controls.Custom;

namespace VideoConverter
{
    public partial class FormEdit : FormSkinFramePop
    {
        private void btnSubtitleFont_ButtonClick(object sender, EventArgs e)
        {
            Tuple<Font, Color> TupleItems = null;
            FontDialog fd = null;
            try
            {
                Control Control = sender as Control;
                if (Control == null) return;
                // The button's Tag keeps the last font and colour picked, so the dialog reopens
                // with them; it is null before the first pick.
                TupleItems = Control.Tag as Tuple<Font, Color>; //保存的Tag为否为字体颜色
                using (fd = new FontDialog()) //创建FontDialog对象
                {
                    fd.FixedPitchOnly = true;
                    fd.ShowColor = true;
                    fd.ShowApply = false;
                    fd.ShowEffects = false;
                    // With no saved font, the dialog starts at 48 pt generic sans serif.
                    if ((TupleItems?.Item1 ?? null) == null) fd.Font = new Font(FontFamily.GenericSansSerif, 48f); //初始字体
                    else fd.Font = TupleItems.Item1; //初始字体
                    fd.Color = TupleItems == null ? SubtitleStyleParams.DefaultSubtitleFontColor : TupleItems.Item2; //初始颜色
                    if (fd.ShowDialog(this) == System.Windows.Forms.DialogResult.OK) //获取对话框返回值为OK (如果用户单击了对话框中的 "确定" 按钮) 
                    {
                        Font resultFont = (Font)fd.Font; //初始字体存入result字体对象
                        // The saved colour is fully opaque; opacity is applied separately from the
                        // tbSubtitleT track bar when the colour is written to the task.
                        Color resultColor = fd.Color.IfDefaultThen(SubtitleStyleParams.DefaultSubtitleFontColor, Color.FromArgb(255, fd.Color)); //颜色用于将要进行的替换

                        Control.Tag = Tuple.Create(resultFont, resultColor); //保存选中属性到按钮Tag
                        cmbSubtitleStyle.SampleTextFont = resultFont; //将所选样式加载到下拉列表样式
                        cmbSubtitleStyle.SampleTextColor = resultColor;

                        // Only a task that already has subtitle info gets its style params
                        // rewritten; otherwise the typed path, if any, is loaded as new subtitle
                        // info.
                        if (ConvertTask.Task.sub_info != null) //如果是附加字幕
                        {
                            #region 更新任务状态
                            // Track bar 0–100 is scaled to an alpha of 0–255, e.g. 100 → 255 and 0
                            // → 0.
                            int iAlpha = Convert.ToInt32(tbSubtitleT.Value * 2.55);  //【转换范围0-100-->0-255】不透明度0255转  
                            ConvertTask.Task.sub_info.subtitle_params.pPrimaryColour = Color.FromArgb(iAlpha, resultColor).ARGBToBGR(); //设置主体（文字)颜色

                            // The family name is taken for LCID 1033 (en-US), so it does not
                            // follow the current UI language.
                            ConvertTask.Task.sub_info.subtitle_params.pFontname = resultFont?.FontFamily.GetName(1033); //字体名 
                            // Point size is scaled by em height over line spacing and formatted
                            // with a '.' decimal point; e.g. size 48, em height 2048, line spacing
                            // 2355 gives "41.74". Sizes of 1 or less give null.
                            ConvertTask.Task.sub_info.subtitle_params.pFontSize = resultFont != null && resultFont.Size > 1 ? (resultFont.Size * resultFont.FontFamily.GetEmHeight(FontStyle.Regular) / resultFont.FontFamily.GetLineSpacing(FontStyle.Regular)).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture) : null; //font的grandsize等同ass的fontsize

                            // Style flags are stored as "1" or "0", or null with no font.
                            ConvertTask.Task.sub_info.subtitle_params.pBold = resultFont == null ? null : (resultFont.Bold ? "1" : "0"); //加粗
                            ConvertTask.Task.sub_info.subtitle_params.pItalic = resultFont == null ? null : (resultFont.Italic ? "1" : "0"); //倾斜
                            ConvertTask.Task.sub_info.subtitle_params.pUnderline = resultFont == null ? null : (resultFont.Underline ? "1" : "0"); //下划线
                            ConvertTask.Task.sub_info.subtitle_params.pStrikeOut = resultFont == null ? null : (resultFont.Strikeout ? "1" : "0"); //删除线
                            #endregion
                        }
                        else //如果不是附加字幕
                        {
                            if (!String.IsNullOrWhiteSpace(txtSubtitle.Text)) //自动识别字幕开始
                            {
                                FileInfo inFile = new System.IO.FileInfo(txtSubtitle.Text); //载入字幕文件
                                ConvertTask.Task.sub_info = GetSubtitleInfo(inFile.FullName);
                                // Loading an external file sets subtitle_stream to -1, so no
                                // embedded subtitle stream stays selected.
                                ConvertTask.Task.subtitle_stream = -1; //自动识别不用选择字幕流，弹出菜单所选字幕已经失效
                            }
                            else
                            {
                                ConvertTask.Task.subtitle_stream = ConvertTask.Task.subtitle_stream; //不是附加字幕
                            }

                        }

                        ParameterChanged();
                    }
                }
            }
            catch (System.ArgumentException)
            {
            }
            finally
            {
                fd?.Dispose();
            }
        }

        private void btnSearchSubtitle_Click(object sender, EventArgs e)
        {
            // With no task, FileName is null, GetFileNameWithoutExtension returns null and the
            // method returns.
            string FileName = ConvertTask == null ? null : ConvertTask.FileInfo.FullName;
            string SearchName = Path.GetFileNameWithoutExtension(FileName); //按视频文件名搜索字幕
            if (String.IsNullOrEmpty(SearchName)) return;
            // Spaces become '+', e.g. "My Movie.mp4" → "My+Movie".
            Process.Start(string.Concat("", SearchName.Replace(' ', '+')));
        }

        private void cmbSubtitleStyle_SelectItemChanged(object sender, EventArgs e)
        {
            // Opacity here comes from the sender's Value; a sender that is not a CustTrackBar ends
            // the handler with no change.
            CustTrackBar TrackBar = sender as CustTrackBar;
            if (TrackBar == null) return;

            if (ConvertTask.Task.sub_info != null) //更新任务状态
            {
                Tuple<Font, Color> TupleItems = btnSubtitleFont.Tag as Tuple<Font, Color>;
                // Text colour comes from the font button's saved tuple, or the default subtitle
                // colour when nothing was picked.
                Color PrimaryColour = TupleItems == null ? SubtitleStyleParams.DefaultSubtitleFontColor : TupleItems.Item2.IfDefaultThen(SubtitleStyleParams.DefaultSubtitleFontColor); //当前的字体颜色

                SubtitleStyleColors SelectedStyle = cmbSubtitleStyle.SelectedItem ?? SubtitleStyleColors.Empty;
                Color OutlineColor;
                string ParamsBorderStyle = SelectedStyle.ParamsBorderStyle; //所选边框类型 
                if (ParamsBorderStyle == "3") OutlineColor = SelectedStyle.TextBackColor;
                else if (ParamsBorderStyle == "1") OutlineColor = SelectedStyle.TextBorderColor;
                else OutlineColor = Color.Empty;

                int iAlpha = Convert.ToInt32(TrackBar.Value * 2.55);  //0-100转0-255
                ConvertTask.Task.sub_info.subtitle_params.pPrimaryColour = Color.FromArgb(iAlpha, PrimaryColour).ARGBToBGR(); //设置主体（文字)颜色 

                string OutlineColour = null;
                // With no style selected the outline colour is null; otherwise it gets the same
                // alpha as the text.
                if (!SelectedStyle.IsEmpty) OutlineColour = Color.FromArgb(iAlpha, OutlineColor.Equals(Color.Empty) ? Color.Black : OutlineColor).ARGBToBGR(); //边框颜色
                ConvertTask.Task.sub_info.subtitle_params.pOutlineColour = OutlineColour;

                // Back colour stays an empty string unless a style with a shadow colour is
                // selected.
                string BackColour = string.Empty;
                if (!SelectedStyle.IsEmpty && !SelectedStyle.TextShadowColor.Equals(Color.Empty)) BackColour = Color.FromArgb(iAlpha, SelectedStyle.TextShadowColor).ARGBToBGR(); //背景框绑定透明度 
                ConvertTask.Task.sub_info.subtitle_params.pBackColour = BackColour;
            }
            else if (!String.IsNullOrWhiteSpace(txtSubtitle.Text)) //自动识别字幕开始
            {
                FileInfo inFile = new System.IO.FileInfo(txtSubtitle.Text); //载入字幕文件
                ConvertTask.Task.sub_info = GetSubtitleInfo(inFile.FullName);
                ConvertTask.Task.subtitle_stream = -1; //自动识别不用选择字幕流
            }
            else //非附加字幕
            {
                ConvertTask.Task.subtitle_stream = ConvertTask.Task.subtitle_stream; //保证非附加字幕赋值更新预览
            }

            ParameterChanged();
        }
        private void tbSubtitleP_ValueChanged(object sender, EventArgs e)
        {
            CustTrackBar TrackBar = sender as CustTrackBar;
            if (TrackBar == null) return;

            if (ConvertTask.Task.sub_info != null) //更新任务状态
            {
                // A margin of 0 is written as "10"; any other value is written as a whole number,
                // e.g. 35 → "35".
                ConvertTask.Task.sub_info.subtitle_params.pMarginV = TrackBar.Value == 0 ? "10" : TrackBar.Value.ToString("0", System.Globalization.CultureInfo.InvariantCulture);
            }
            else if (!String.IsNullOrWhiteSpace(txtSubtitle.Text)) //自动识别字幕开始
            {
                FileInfo inFile = new System.IO.FileInfo(txtSubtitle.Text); //载入字幕文件
                ConvertTask.Task.sub_info = GetSubtitleInfo(inFile.FullName);
                ConvertTask.Task.subtitle_stream = -1; //自动识别不用选择字幕流
            }
            else //非附加字幕
            {
                ConvertTask.Task.subtitle_stream = ConvertTask.Task.subtitle_stream; //保证非附加字幕赋值更新预览
            }
            ParameterChanged();
        }

        private void cmbSubtitlePosition_ItemClick(object sender, EventArgs e)
        {
            ImageButton TagButton = sender as ImageButton;
            string PositionTag = (sender as Control).Tag.ToString();
            if (TagButton != null)
            {
                string AlignmentTag = Convert.ToString(TagButton.Tag);
                if (ConvertTask.Task.sub_info != null) //附加字幕
                {
                    #region 更新任务状态
                    // Alignment starts at 2; a tag containing "Top" adds 4 (6), "Right" adds 8
                    // (10), and "TopRight" gives 14.
                    int Alignment = 2;
                    if (AlignmentTag.IndexOf("Top", StringComparison.OrdinalIgnoreCase) != -1) Alignment += 4; //6 
                    if (AlignmentTag.IndexOf("Right", StringComparison.OrdinalIgnoreCase) != -1) Alignment += 8; //10
                    ConvertTask.Task.sub_info.subtitle_params.pAlignment = Alignment.ToString("0", System.Globalization.CultureInfo.InvariantCulture);
                    #endregion
                }
                else if (!String.IsNullOrWhiteSpace(txtSubtitle.Text)) //自动识别字幕开始
                {
                    FileInfo inFile = new System.IO.FileInfo(txtSubtitle.Text); //载入字幕文件
                    ConvertTask.Task.sub_info = GetSubtitleInfo(inFile.FullName);
                    ConvertTask.Task.subtitle_stream = -1; //自动识别不用选择字幕流，弹出菜单所选字幕已经失效
                }
                else //非附加字幕
                {
                    #region 更新任务状态
                    ConvertTask.Task.subtitle_stream = ConvertTask.Task.subtitle_stream; //保证非附加字幕赋值更新预览
                    #endregion
                }
                // The vertical margin track bar is turned off while the position tag is "Right".
                tbSubtitleP.Enabled = PositionTag != "Right";
                ParameterChanged();
            }
            UpdateMarginV_ModeButtonStatus(PositionTag);
        }

        private void txtSubtitle_TextChanged(object sender, EventArgs e)
        {
            TextBox TextBox = sender as TextBox;
            if (TextBox == null) return;
            if (!String.IsNullOrWhiteSpace(TextBox.Text))
            {
                FileInfo inFile = new System.IO.FileInfo(TextBox.Text); //载入字幕文件
                // The first non-blank path creates sub_info; later edits only swap subtitles_path
                // and keep the style params already set.
                if (ConvertTask.Task.sub_info == null) ConvertTask.Task.sub_info = GetSubtitleInfo(inFile.FullName);
                else ConvertTask.Task.sub_info.subtitles_path = inFile.FullName;
                //修改任务参数
                ConvertTask.Task.subtitle_stream = -1; //自动识别不用选择字幕流
            }
            else
            {
                // Clearing the path drops sub_info, so the other handlers fall through to the
                // branch without subtitle info.
                ConvertTask.Task.sub_info = null;
                ConvertTask.Task.subtitle_stream = ConvertTask.Task.subtitle_stream; //保证非附加字幕赋值更新预览
            }
            ParameterChanged();
        }
    }
}
