using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Controls.GControl;
using Framework.Extension;

namespace VideoConverter
{
    public partial class ConvertItem : UserControl
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLocation(object a, Point e)
        {
            ((Control) a).Location = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetString(int a)
        {
            return lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(a);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetName(object a, object e)
        {
            ((Control) a).Name = (string) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSize(object a, Size e)
        {
            ((Control) a).Size = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTabIndex(object a, int e)
        {
            ((Control) a).TabIndex = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetHandCursor()
        {
            return Cursors.Hand;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCursor(object a, object e)
        {
            ((Control) a).Cursor = (Cursor) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTabStop(object a, bool e)
        {
            ((Control) a).TabStop = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLabelAutoSize(object a, bool e)
        {
            ((Label) a).AutoSize = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Color GetWhite()
        {
            return Color.White;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetForeColor(object a, Color e)
        {
            ((Control) a).ForeColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLabelText(object a, object e)
        {
            ((Label) a).Text = (string) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLabelTextAlign(object a, ContentAlignment e)
        {
            ((Label) a).TextAlign = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetVisible(object a, bool e)
        {
            ((Control) a).Visible = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetColumnCount(object a, int e)
        {
            ((TableLayoutPanel) a).ColumnCount = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetColumnStyles(object a)
        {
            return ((TableLayoutPanel) a).ColumnStyles;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int AddColumnStyle(object a, object e)
        {
            return ((TableLayoutColumnStyleCollection) a).Add((ColumnStyle) e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTableControls(object a)
        {
            return ((TableLayoutPanel) a).Controls;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddTableControl(object a, object e, int g, int h)
        {
            ((TableLayoutControlCollection) a).Add((Control) e, g, h);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFont(object a, object e)
        {
            ((Control) a).Font = (Font) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRowCount(object a, int e)
        {
            ((TableLayoutPanel) a).RowCount = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetRowStyles(object a)
        {
            return ((TableLayoutPanel) a).RowStyles;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int AddRowStyle(object a, object e)
        {
            return ((TableLayoutRowStyleCollection) a).Add((RowStyle) e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Color ColorFromRgb(int a, int e, int g)
        {
            return Color.FromArgb(a, e, g);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDock(object a, DockStyle e)
        {
            ((Control) a).Dock = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetFlatAppearance(object a)
        {
            return ((ButtonBase) a).FlatAppearance;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Color ColorFromArgb(int a, int e, int g, int h)
        {
            return Color.FromArgb(a, e, g, h);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatBorderColor(object a, Color e)
        {
            ((FlatButtonAppearance) a).BorderColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatBorderSize(object a, int e)
        {
            ((FlatButtonAppearance) a).BorderSize = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatCheckedBackColor(object a, Color e)
        {
            ((FlatButtonAppearance) a).CheckedBackColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatMouseDownBackColor(object a, Color e)
        {
            ((FlatButtonAppearance) a).MouseDownBackColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatMouseOverBackColor(object a, Color e)
        {
            ((FlatButtonAppearance) a).MouseOverBackColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatStyle(object a, FlatStyle e)
        {
            ((ButtonBase) a).FlatStyle = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMargin(object a, Padding e)
        {
            ((Control) a).Margin = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetButtonText(object a, object e)
        {
            ((ButtonBase) a).Text = (string) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUseVisualStyleBackColor(object a, bool e)
        {
            ((ButtonBase) a).UseVisualStyleBackColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboArrowImage(object a, object e)
        {
            ((GComboBox<object>) a).ArrowImage = (Image) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboBorderColor(object a, Color e)
        {
            ((GComboBox<object>) a).BorderColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboBorderSides(object a, AnchorStyles e)
        {
            ((GComboBox<object>) a).BorderSides = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboCloseOnDoubleClick(object a, bool e)
        {
            ((GComboBox<object>) a).CloseOnDoubleClick = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboCornerRadius(object a, ArcRadiusF e)
        {
            ((GComboBox<object>) a).CornerRadius = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboCornerRadiusDropDown(object a, ArcRadiusF e)
        {
            ((GComboBox<object>) a).CornerRadiusDropDown = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDisableBackColor(object a, Color e)
        {
            ((GComboBox<object>) a).DisableBackColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDisableBorderColor(object a, Color e)
        {
            ((GComboBox<object>) a).DisableBorderColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDisabled(object a, bool e)
        {
            ((GComboBox<object>) a).Disabled = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDisableForeColor(object a, Color e)
        {
            ((GComboBox<object>) a).DisableForeColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDisableImage(object a, object e)
        {
            ((GComboBox<object>) a).DisableImage = (Image) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownBackColor(object a, Color e)
        {
            ((GComboBox<object>) a).DownBackColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownBackColorDropDown(object a, Color e)
        {
            ((GComboBox<object>) a).DownBackColorDropDown = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownBorderColor(object a, Color e)
        {
            ((GComboBox<object>) a).DownBorderColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownBorderColorDropDown(object a, Color e)
        {
            ((GComboBox<object>) a).DownBorderColorDropDown = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownForeColor(object a, Color e)
        {
            ((GComboBox<object>) a).DownForeColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownForeColorDropDown(object a, Color e)
        {
            ((GComboBox<object>) a).DownForeColorDropDown = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDownImage(object a, object e)
        {
            ((GComboBox<object>) a).DownImage = (Image) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboDropDownStyle(object a, ComboBoxStyle e)
        {
            ((GComboBox<object>) a).DropDownStyle = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboHoverBackColor(object a, Color e)
        {
            ((GComboBox<object>) a).HoverBackColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboHoverBackColorDropDown(object a, Color e)
        {
            ((GComboBox<object>) a).HoverBackColorDropDown = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboHoverBorderColor(object a, Color e)
        {
            ((GComboBox<object>) a).HoverBorderColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboHoverBorderColorDropDown(object a, Color e)
        {
            ((GComboBox<object>) a).HoverBorderColorDropDown = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboHoverForeColor(object a, Color e)
        {
            ((GComboBox<object>) a).HoverForeColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboHoverForeColorDropDown(object a, Color e)
        {
            ((GComboBox<object>) a).HoverForeColorDropDown = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboHoverImage(object a, object e)
        {
            ((GComboBox<object>) a).HoverImage = (Image) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboImageAlign(object a, ContentAlignment e)
        {
            ((GComboBox<object>) a).ImageAlign = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboItemHeight(object a, int e)
        {
            ((GComboBox<object>) a).ItemHeight = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboMaxDropDownItems(object a, int e)
        {
            ((GComboBox<object>) a).MaxDropDownItems = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboNormalBackColor(object a, Color e)
        {
            ((GComboBox<object>) a).NormalBackColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboNormalBackColorDropDown(object a, Color e)
        {
            ((GComboBox<object>) a).NormalBackColorDropDown = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboNormalBorderColor(object a, Color e)
        {
            ((GComboBox<object>) a).NormalBorderColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboNormalBorderColorDropDown(object a, Color e)
        {
            ((GComboBox<object>) a).NormalBorderColorDropDown = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboNormalForeColor(object a, Color e)
        {
            ((GComboBox<object>) a).NormalForeColor = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboNormalForeColorDropDown(object a, Color e)
        {
            ((GComboBox<object>) a).NormalForeColorDropDown = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboNormalImage(object a, object e)
        {
            ((GComboBox<object>) a).NormalImage = (Image) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboSelectedIndex(object a, int e)
        {
            ((GComboBox<object>) a).SelectedIndex = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComboTextAlign(object a, ContentAlignment e)
        {
            ((GComboBox<object>) a).TextAlign = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLabelAutoEllipsis(object a, bool e)
        {
            ((Label) a).AutoEllipsis = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMaximumSize(object a, Size e)
        {
            ((Control) a).MaximumSize = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPictureSizeMode(object a, PictureBoxSizeMode e)
        {
            ((PictureBox) a).SizeMode = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPictureTabIndex(object a, int e)
        {
            ((PictureBox) a).TabIndex = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPictureTabStop(object a, bool e)
        {
            ((PictureBox) a).TabStop = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLabelUseCompatibleTextRendering(object a, bool e)
        {
            ((Label) a).UseCompatibleTextRendering = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUserControlBorderStyle(object a, BorderStyle e)
        {
            ((UserControl) a).BorderStyle = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetAutoScaleDimensions(object a, SizeF e)
        {
            ((ContainerControl) a).AutoScaleDimensions = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetAutoScaleMode(object a, AutoScaleMode e)
        {
            ((ContainerControl) a).AutoScaleMode = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetControls(object a)
        {
            return ((Control) a).Controls;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlName(object a, object e)
        {
            ((Control) a).Name = (string) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlSize(object a, Size e)
        {
            ((Control) a).Size = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ResumeLayoutOf(object a, bool e)
        {
            ((Control) a).ResumeLayout(e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void EndInitOf(object a)
        {
            ((ISupportInitialize) a).EndInit();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ResumeOwnLayout(object a, bool e)
        {
            ((Control) a).ResumeLayout(e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void PerformLayoutOf(object a)
        {
            ((Control) a).PerformLayout();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RemoveMouseEnter(object a, object e)
        {
            ((Control) a).MouseEnter -= (EventHandler) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddMouseEnter(object a, object e)
        {
            ((Control) a).MouseEnter += (EventHandler) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RemoveClick(object a, object e)
        {
            ((Control) a).Click -= (EventHandler) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddClick(object a, object e)
        {
            ((Control) a).Click += (EventHandler) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RemovePaint(object a, object e)
        {
            ((Control) a).Paint -= (PaintEventHandler) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddPaint(object a, object e)
        {
            ((Control) a).Paint += (PaintEventHandler) e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object CombineDelegates(object a, object e)
        {
            return Delegate.Combine((Delegate) a, (Delegate) e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object RemoveDelegate(object a, object e)
        {
            return Delegate.Remove((Delegate) a, (Delegate) e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void InitializeRuntime()
        {
            K8Mm4Y4rW64B2np3XQj.CrH84N4xB2LTrpjNZvf.mvbcSwIzxmZfa();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUserControlAutoSize(object a, bool e)
        {
            ((UserControl) a).AutoSize = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetResizeRedraw(object a, bool e)
        {
            ((ConvertItem) a).ResizeRedraw = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDoubleBuffered(object a, bool e)
        {
            ((ConvertItem) a).DoubleBuffered = e;
        }
    }
}
