using global::System;
using global::System.Collections;
using global::System.Collections.Generic;
using global::System.ComponentModel;
using global::System.Diagnostics;
using global::System.Drawing;
using global::Microsoft.VisualBasic.CompilerServices;
using global::System.Resources;
using global::System.Runtime.CompilerServices;
using global::System.Runtime.InteropServices;
using global::Tools.Const;
using global::VideoConverter.Controls.Const;
using global::VideoConverter.Controls.Custom;
using global::VideoConverter.Controls.GenericTreeView;
using global::VideoConverter.Controls.Panels;
using global::VideoConverter.Controls.Skin.LightControlBox;
using global::VideoConverter.Properties;
using global::VideoConverterPro;
using global::VideoConverterPro.Controls.Abstract;
using global::VideoConverterPro.Controls.Skin.LightControlBox;

namespace VideoConverter
{
    public partial class FormEdit : FormSkinFramePop
    {

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ResolveString(int id)
        {
            return lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(id);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetName(object target, object value)
        {
            ((global::System.Windows.Forms.Control)target).Name = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSize(object target, global::System.Drawing.Size value)
        {
            ((global::System.Windows.Forms.Control)target).Size = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTabIndex(object target, int value)
        {
            ((global::System.Windows.Forms.Control)target).TabIndex = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetToolTip(object toolTip, object control, object text)
        {
            ((global::System.Windows.Forms.ToolTip)toolTip).SetToolTip((global::System.Windows.Forms.Control)control, (string)text);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetFlatAppearance(object target)
        {
            return ((global::System.Windows.Forms.ButtonBase)target).FlatAppearance;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static global::System.Drawing.Color ColorFromArgb(int alpha, int red, int green, int blue)
        {
            return global::System.Drawing.Color.FromArgb(alpha, red, green, blue);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatBorderColor(object target, global::System.Drawing.Color value)
        {
            ((global::System.Windows.Forms.FlatButtonAppearance)target).BorderColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatBorderSize(object target, int value)
        {
            ((global::System.Windows.Forms.FlatButtonAppearance)target).BorderSize = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static global::System.Drawing.Color GetTransparentColor()
        {
            return global::System.Drawing.Color.Transparent;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatCheckedBackColor(object target, global::System.Drawing.Color value)
        {
            ((global::System.Windows.Forms.FlatButtonAppearance)target).CheckedBackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatMouseDownBackColor(object target, global::System.Drawing.Color value)
        {
            ((global::System.Windows.Forms.FlatButtonAppearance)target).MouseDownBackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatMouseOverBackColor(object target, global::System.Drawing.Color value)
        {
            ((global::System.Windows.Forms.FlatButtonAppearance)target).MouseOverBackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatStyle(object target, global::System.Windows.Forms.FlatStyle value)
        {
            ((global::System.Windows.Forms.ButtonBase)target).FlatStyle = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFont(object target, object value)
        {
            ((global::System.Windows.Forms.Control)target).Font = (global::System.Drawing.Font)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMargin(object target, global::System.Windows.Forms.Padding value)
        {
            ((global::System.Windows.Forms.Control)target).Margin = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUseVisualStyleBackColor(object target, bool value)
        {
            ((global::System.Windows.Forms.ButtonBase)target).UseVisualStyleBackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static global::System.Drawing.Color GetBlackColor()
        {
            return global::System.Drawing.Color.Black;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetBackColor(object target, global::System.Drawing.Color value)
        {
            ((global::System.Windows.Forms.Control)target).BackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDock(object target, global::System.Windows.Forms.DockStyle value)
        {
            ((global::System.Windows.Forms.Control)target).Dock = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPictureBoxTabIndex(object target, int value)
        {
            ((global::System.Windows.Forms.PictureBox)target).TabIndex = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPictureBoxTabStop(object target, bool value)
        {
            ((global::System.Windows.Forms.PictureBox)target).TabStop = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetControls(object target)
        {
            return ((global::System.Windows.Forms.Control)target).Controls;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddControl(object collection, object control)
        {
            ((global::System.Windows.Forms.Control.ControlCollection)collection).Add((global::System.Windows.Forms.Control)control);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLabelAutoSize(object target, bool value)
        {
            ((global::System.Windows.Forms.Label)target).AutoSize = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static global::System.Drawing.Color GetWhiteColor()
        {
            return global::System.Drawing.Color.White;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetForeColor(object target, global::System.Drawing.Color value)
        {
            ((global::System.Windows.Forms.Control)target).ForeColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLabelText(object target, object value)
        {
            ((global::System.Windows.Forms.Label)target).Text = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLabelTextAlign(object target, global::System.Drawing.ContentAlignment value)
        {
            ((global::System.Windows.Forms.Label)target).TextAlign = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetResourceObject(object resources, object name)
        {
            return ((global::System.Resources.ResourceManager)resources).GetObject((string)name);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarFloatValue(object target, bool value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).FloatValue = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarFloatValueFont(object target, object value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).FloatValueFont = (global::System.Drawing.Font)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarJumpToMouse(object target, bool value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).JumpToMouse = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarLabel(object target, object value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).Label = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarLabelFont(object target, object value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).LabelFont = (global::System.Drawing.Font)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarMinValue(object target, int value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).MinValue = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarShowFocus(object target, bool value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).ShowFocus = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static global::System.Drawing.Color ColorFromRgb(int red, int green, int blue)
        {
            return global::System.Drawing.Color.FromArgb(red, green, blue);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetGradientColorA(object target, global::System.Drawing.Color value)
        {
            ((global::Framework.Controls.Component.gTrackBar.ColorLinearGradient)target).ColorA = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetGradientColorB(object target, global::System.Drawing.Color value)
        {
            ((global::Framework.Controls.Component.gTrackBar.ColorLinearGradient)target).ColorB = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarSliderColorHigh(object target, object value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).SliderColorHigh = (global::Framework.Controls.Component.gTrackBar.ColorLinearGradient)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarSliderColorLow(object target, object value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).SliderColorLow = (global::Framework.Controls.Component.gTrackBar.ColorLinearGradient)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarSliderIndentAdjust(object target, int value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).SliderIndentAdjust = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarSliderSize(object target, global::System.Drawing.Size value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).SliderSize = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarSliderWidthHigh(object target, float value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).SliderWidthHigh = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarSliderWidthLow(object target, float value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).SliderWidthLow = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTabStop(object target, bool value)
        {
            ((global::System.Windows.Forms.Control)target).TabStop = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarTickColor(object target, global::System.Drawing.Color value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).TickColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarTickThickness(object target, float value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).TickThickness = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarUpDownShow(object target, bool value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).UpDownShow = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarValueAdjusted(object target, float value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).ValueAdjusted = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarValueBoxFont(object target, object value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).ValueBoxFont = (global::System.Drawing.Font)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarValueDivisor(object target, global::Framework.Controls.Component.gTrackBar.gTrackBar.eValueDivisor value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).ValueDivisor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarValueStrFormat(object target, object value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).ValueStrFormat = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static global::System.Drawing.Color GetControlDarkDarkColor()
        {
            return global::System.Drawing.SystemColors.ControlDarkDark;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTabControlSelectedIndex(object target, int value)
        {
            ((global::System.Windows.Forms.TabControl)target).SelectedIndex = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTabPageBackColor(object target, global::System.Drawing.Color value)
        {
            ((global::System.Windows.Forms.TabPage)target).BackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTabPageLocation(object target, global::System.Drawing.Point value)
        {
            ((global::System.Windows.Forms.TabPage)target).Location = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPadding(object target, global::System.Windows.Forms.Padding value)
        {
            ((global::System.Windows.Forms.Control)target).Padding = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTabPageTabIndex(object target, int value)
        {
            ((global::System.Windows.Forms.TabPage)target).TabIndex = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTabPageText(object target, object value)
        {
            ((global::System.Windows.Forms.TabPage)target).Text = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUpDownBorderColor(object target, global::System.Drawing.Color value)
        {
            ((global::VideoConverter.Controls.Custom.UpDownBox<long>)target).BorderColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUpDownCornerRadius(object target, global::Framework.Extension.ArcRadiusF value)
        {
            ((global::VideoConverter.Controls.Custom.UpDownBox<long>)target).CornerRadius = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUpDownDisableBackColor(object target, global::System.Drawing.Color value)
        {
            ((global::VideoConverter.Controls.Custom.UpDownBox<long>)target).DisableBackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUpDownDownBackColor(object target, global::System.Drawing.Color value)
        {
            ((global::VideoConverter.Controls.Custom.UpDownBox<long>)target).DownBackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUpDownHoverBackColor(object target, global::System.Drawing.Color value)
        {
            ((global::VideoConverter.Controls.Custom.UpDownBox<long>)target).HoverBackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUpDownImageArrowDown(object target, object value)
        {
            ((global::VideoConverter.Controls.Custom.UpDownBox<long>)target).ImageArrowDown = (global::System.Drawing.Image)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUpDownImageArrowUp(object target, object value)
        {
            ((global::VideoConverter.Controls.Custom.UpDownBox<long>)target).ImageArrowUp = (global::System.Drawing.Image)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUpDownNormalBackColor(object target, global::System.Drawing.Color value)
        {
            ((global::VideoConverter.Controls.Custom.UpDownBox<long>)target).NormalBackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUpDownOrientation(object target, global::System.Windows.Forms.Orientation value)
        {
            ((global::VideoConverter.Controls.Custom.UpDownBox<long>)target).Orientation = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUpDownReadOnly(object target, bool value)
        {
            ((global::VideoConverter.Controls.Custom.UpDownBox<long>)target).ReadOnly = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUpDownSetValueOnTextChanged(object target, bool value)
        {
            ((global::VideoConverter.Controls.Custom.UpDownBox<long>)target).SetValueOnTextChanged = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetButtonText(object target, object value)
        {
            ((global::System.Windows.Forms.ButtonBase)target).Text = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetEnabled(object target, bool value)
        {
            ((global::System.Windows.Forms.Control)target).Enabled = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static global::System.Drawing.Color GetGrayColor()
        {
            return global::System.Drawing.Color.Gray;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetVisible(object target, bool value)
        {
            ((global::System.Windows.Forms.Control)target).Visible = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarArrowColorDown(object target, global::System.Drawing.Color value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).ArrowColorDown = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarArrowColorUp(object target, global::System.Drawing.Color value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).ArrowColorUp = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarChangeLarge(object target, int value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).ChangeLarge = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarChangeLargeLarge(object target, int value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).ChangeLargeLarge = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrackBarChangeSmall(object target, int value)
        {
            ((global::Framework.Controls.Component.gTrackBar.gTrackBar)target).ChangeSmall = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboArrowImage(object target, object value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).ArrowImage = (global::System.Drawing.Image)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboBorderColor(object target, global::System.Drawing.Color value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).BorderColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboBorderSides(object target, global::System.Windows.Forms.AnchorStyles value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).BorderSides = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboCloseOnDoubleClick(object target, bool value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).CloseOnDoubleClick = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboCornerRadius(object target, global::Framework.Extension.ArcRadiusF value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).CornerRadius = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboCornerRadiusDropDown(object target, global::Framework.Extension.ArcRadiusF value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).CornerRadiusDropDown = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDisableBackColor(object target, global::System.Drawing.Color value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).DisableBackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDisableBorderColor(object target, global::System.Drawing.Color value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).DisableBorderColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDisabled(object target, bool value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).Disabled = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDisableForeColor(object target, global::System.Drawing.Color value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).DisableForeColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDisableImage(object target, object value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).DisableImage = (global::System.Drawing.Image)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownBackColor(object target, global::System.Drawing.Color value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).DownBackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownBackColorDropDown(object target, global::System.Drawing.Color value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).DownBackColorDropDown = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownBorderColor(object target, global::System.Drawing.Color value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).DownBorderColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownBorderColorDropDown(object target, global::System.Drawing.Color value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).DownBorderColorDropDown = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownForeColor(object target, global::System.Drawing.Color value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).DownForeColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownForeColorDropDown(object target, global::System.Drawing.Color value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).DownForeColorDropDown = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownImage(object target, object value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).DownImage = (global::System.Drawing.Image)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDropDownStyle(object target, global::System.Windows.Forms.ComboBoxStyle value)
        {
            ((global::Controls.GControl.GComboBox<SubtitleStyleColors>)target).DropDownStyle = value;
        }
    }
}
