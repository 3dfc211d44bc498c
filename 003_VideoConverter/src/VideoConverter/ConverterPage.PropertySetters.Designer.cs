namespace VideoConverter
{
    using System;
    using System.Runtime.CompilerServices;
    using AppCore;
    using AssemConverter;
    using Controls;
    using CommonUtility;
    using System.Windows.Forms;
    using System.Drawing;
    using log4net;

    public partial class ConverterPage : MainPage
    {
        // Methods

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HandleInfoButtonClick(object sender, EventArgs e)
        {
            ConvertItem item = this.ConvertPage.SelectedItem;
            if (item == null)
            {
                return;
            }
            ShowFormDialog(new FormInformation((string)GetFullPath(item.TaskItem_.FileInfo)));
            this.ConvertPage.ShowSelectedItem(this.ConvertPage.SelectedItem);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HandleOpenFileClick(object sender, EventArgs e)
        {
            ConvertItem item = this.ConvertPage.SelectedItem;
            if (item == null)
            {
                return;
            }
            if (!System.IO.File.Exists((string)GetFullPath(item.TaskItem_.FileInfo)))
            {
                return;
            }
            OpenFolderAndSelectFiles(GetFullPath(item.TaskItem_.FileInfo), new string[0]);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HandleRegistrationState(object sender, EventArgs e)
        {
            // Only switching merge on is checked; the switch turned back off below raises this again.
            if (CommonUtility.ProjectInfoManger.AppInfo.IsRegister || !UcSwitchMerge.IsOn)
            {
                return;
            }
            ShowFormDialogOwned(GetFormTrialReminder(GetTrialSettingsValue()), FindParentForm(this));
            UcSwitchMerge.IsOn = false;
        }

        internal static Type ResolveType(RuntimeTypeHandle handle)
        {
            return Type.GetTypeFromHandle(handle);
        }

        internal static object GetLogger(Type type)
        {
            return LogManager.GetLogger(type);
        }

        internal static void DisposeObject(object target)
        {
            ((IDisposable)target).Dispose();
        }

        internal static void SuspendControlLayout(object target)
        {
            ((Control)target).SuspendLayout();
        }

        internal static void SuspendLayoutOfControl(object target)
        {
            ((Control)target).SuspendLayout();
        }

        internal static void SetButtonAutoSize(object target, bool value)
        {
            ((ButtonBase)target).AutoSize = value;
        }

        internal static Color ColorFromRgb(int red, int green, int blue)
        {
            return Color.FromArgb(red, green, blue);
        }

        internal static Color ColorFromArgb(int alpha, int red, int green, int blue)
        {
            return Color.FromArgb(alpha, red, green, blue);
        }

        internal static Color GetWhiteColor()
        {
            return Color.White;
        }

        internal static object GetFlatAppearance(object target)
        {
            return ((ButtonBase)target).FlatAppearance;
        }

        internal static void SetFlatAppearanceBorderColor(object target, Color value)
        {
            ((FlatButtonAppearance)target).BorderColor = value;
        }

        internal static void SetFlatAppearanceBorderSize(object target, int value)
        {
            ((FlatButtonAppearance)target).BorderSize = value;
        }

        internal static Color GetTransparentColor()
        {
            return Color.Transparent;
        }

        internal static void SetFlatAppearanceCheckedColor(object target, Color value)
        {
            ((FlatButtonAppearance)target).CheckedBackColor = value;
        }

        internal static void SetFlatAppearanceMouseDownColor(object target, Color value)
        {
            ((FlatButtonAppearance)target).MouseDownBackColor = value;
        }

        internal static void SetFlatAppearanceMouseOverColor(object target, Color value)
        {
            ((FlatButtonAppearance)target).MouseOverBackColor = value;
        }

        internal static void SetButtonFlatStyle(object target, FlatStyle value)
        {
            ((ButtonBase)target).FlatStyle = value;
        }

        internal static void SetControlFont(object target, object value)
        {
            ((Control)target).Font = (Font)value;
        }

        internal static void SetControlForeColor(object target, Color value)
        {
            ((Control)target).ForeColor = value;
        }

        internal static void SetControlLocation(object target, Point value)
        {
            ((Control)target).Location = value;
        }

        internal static void SetControlMargin(object target, Padding value)
        {
            ((Control)target).Margin = value;
        }

        internal static void SetControlMinimumSize(object target, Size value)
        {
            ((Control)target).MinimumSize = value;
        }

        internal static void SetControlName(object target, object value)
        {
            ((Control)target).Name = (string)value;
        }

        internal static void SetControlPadding(object target, Padding value)
        {
            ((Control)target).Padding = value;
        }

        internal static void SetControlSize(object target, Size value)
        {
            ((Control)target).Size = value;
        }

        internal static void SetControlTabIndex(object target, int value)
        {
            ((Control)target).TabIndex = value;
        }

        internal static void SetButtonText(object target, object value)
        {
            ((ButtonBase)target).Text = (string)value;
        }

        internal static void SetButtonVisualStyleBackColor(object target, bool value)
        {
            ((ButtonBase)target).UseVisualStyleBackColor = value;
        }

        internal static object GetToolStripItems(object target)
        {
            return ((ToolStrip)target).Items;
        }

        internal static void AddToolStripItems(object target, object items)
        {
            ((ToolStripItemCollection)target).AddRange((ToolStripItem[])items);
        }

        internal static void SetToolStripItemFont(object target, object value)
        {
            ((ToolStripItem)target).Font = (Font)value;
        }

        internal static void SetToolStripItemName(object target, object value)
        {
            ((ToolStripItem)target).Name = (string)value;
        }

        internal static void SetToolStripItemPadding(object target, Padding value)
        {
            ((ToolStripItem)target).Padding = value;
        }

        internal static void SetToolStripItemSize(object target, Size value)
        {
            ((ToolStripItem)target).Size = value;
        }

        internal static void SetToolStripItemText(object target, object value)
        {
            ((ToolStripItem)target).Text = (string)value;
        }

        internal static object GetDropDownItems(object target)
        {
            return ((ToolStripDropDownItem)target).DropDownItems;
        }

        internal static object GetControls(object target)
        {
            return ((Control)target).Controls;
        }

        internal static void AddControl(object collection, object control)
        {
            ((Control.ControlCollection)collection).Add((Control)control);
        }

        internal static void SetControlDock(object target, DockStyle value)
        {
            ((Control)target).Dock = value;
        }

        internal static void SetControlVisible(object target, bool value)
        {
            ((Control)target).Visible = value;
        }

        internal static object GetHandCursor()
        {
            return Cursors.Hand;
        }

        internal static void SetControlCursor(object target, object value)
        {
            ((Control)target).Cursor = (Cursor)value;
        }

        internal static void SetControlEnabled(object target, bool value)
        {
            ((Control)target).Enabled = value;
        }

        internal static void SetLabelAutoSize(object target, bool value)
        {
            ((Label)target).AutoSize = value;
        }

        internal static void SetControlBackColor(object target, Color value)
        {
            ((Control)target).BackColor = value;
        }

        internal static void SetLabelText(object target, object value)
        {
            ((Label)target).Text = (string)value;
        }

        internal static void SetTableColumnCount(object target, int value)
        {
            ((TableLayoutPanel)target).ColumnCount = value;
        }

        internal static object GetTableColumnStyles(object target)
        {
            return ((TableLayoutPanel)target).ColumnStyles;
        }

        internal static int AddColumnStyle(object collection, object style)
        {
            return ((TableLayoutColumnStyleCollection)collection).Add((ColumnStyle)style);
        }

        internal static object GetTableControls(object target)
        {
            return ((TableLayoutPanel)target).Controls;
        }

        internal static void AddTableControl(object collection, object control, int column, int row)
        {
            ((TableLayoutControlCollection)collection).Add((Control)control, column, row);
        }

        internal static void SetTableRowCount(object target, int value)
        {
            ((TableLayoutPanel)target).RowCount = value;
        }

        internal static object GetTableRowStyles(object target)
        {
            return ((TableLayoutPanel)target).RowStyles;
        }

        internal static int AddRowStyle(object collection, object style)
        {
            return ((TableLayoutRowStyleCollection)collection).Add((RowStyle)style);
        }

        internal static void SetTextBoxBackColor(object target, Color value)
        {
            ((TextBoxBase)target).BackColor = value;
        }

        internal static void SetTextBoxBackgroundImageLayout(object target, ImageLayout value)
        {
            ((TextBoxBase)target).BackgroundImageLayout = value;
        }

        internal static void SetTextBoxBorderStyle(object target, BorderStyle value)
        {
            ((TextBoxBase)target).BorderStyle = value;
        }

        internal static object GetDefaultCursor()
        {
            return Cursors.Default;
        }

        internal static void SetTextBoxForeColor(object target, Color value)
        {
            ((TextBoxBase)target).ForeColor = value;
        }

        internal static void SetTextBoxShortcutsEnabled(object target, bool value)
        {
            ((TextBoxBase)target).ShortcutsEnabled = value;
        }

        internal static void SetLabelBackgroundImageLayout(object target, ImageLayout value)
        {
            ((Label)target).BackgroundImageLayout = value;
        }

        internal static void SetLabelFlatStyle(object target, FlatStyle value)
        {
            ((Label)target).FlatStyle = value;
        }

        internal static void SetLabelTextAlign(object target, ContentAlignment value)
        {
            ((Label)target).TextAlign = value;
        }

        internal static Color GetControlDarkDarkColor()
        {
            return SystemColors.ControlDarkDark;
        }

        internal static void SetControlAnchor(object target, AnchorStyles value)
        {
            ((Control)target).Anchor = value;
        }

        internal static void SetControlAllowDrop(object target, bool value)
        {
            ((Control)target).AllowDrop = value;
        }

        internal static void SetControlAutoScroll(object target, bool value)
        {
            ((ScrollableControl)target).AutoScroll = value;
        }

        internal static Color GetGrayColor()
        {
            return Color.Gray;
        }

        internal static void SetControlContextMenuStrip(object target, object value)
        {
            ((Control)target).ContextMenuStrip = (ContextMenuStrip)value;
        }

        internal static void SetControlBackgroundImageLayout(object target, ImageLayout value)
        {
            ((Control)target).BackgroundImageLayout = value;
        }

        internal static void SetDialogMultiselect(object target, bool value)
        {
            ((OpenFileDialog)target).Multiselect = value;
        }

        internal static void SetFormAutoScaleDimensions(object target, SizeF value)
        {
            ((ContainerControl)target).AutoScaleDimensions = value;
        }

        internal static object GetChildControls(object target)
        {
            return ((Control)target).Controls;
        }

        internal static void SetControlDisplayName(object target, object value)
        {
            ((Control)target).Name = (string)value;
        }

        internal static void SetControlExtent(object target, Size value)
        {
            ((Control)target).Size = value;
        }

        internal static void ResumeControlLayout(object target, bool performLayout)
        {
            ((Control)target).ResumeLayout(performLayout);
        }

        internal static void ApplyControlLayout(object target)
        {
            ((Control)target).PerformLayout();
        }

        internal static void ResumeControlLayoutNow(object target, bool performLayout)
        {
            ((Control)target).ResumeLayout(performLayout);
        }

        internal static void RemoveClickHandler(object target, object handler)
        {
            ((Control)target).Click -= (EventHandler)handler;
        }

        internal static void AddClickHandler(object target, object handler)
        {
            ((Control)target).Click += (EventHandler)handler;
        }

        internal static void RemoveDragDropHandler(object target, object handler)
        {
            ((Control)target).DragDrop -= (DragEventHandler)handler;
        }

        internal static void RemoveDragEnterHandler(object target, object handler)
        {
            ((Control)target).DragEnter -= (DragEventHandler)handler;
        }

        internal static void AddDragDropHandler(object target, object handler)
        {
            ((Control)target).DragDrop += (DragEventHandler)handler;
        }

        internal static void AddDragEnterHandler(object target, object handler)
        {
            ((Control)target).DragEnter += (DragEventHandler)handler;
        }

        internal static void RemoveLeaveHandler(object target, object handler)
        {
            ((Control)target).Leave -= (EventHandler)handler;
        }

        internal static void RemoveKeyPressHandler(object target, object handler)
        {
            ((Control)target).KeyPress -= (KeyPressEventHandler)handler;
        }
    }
}
