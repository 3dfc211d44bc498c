using System;
using System.Resources;
using System.Runtime.CompilerServices;
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
	[DesignerGenerated]
	public partial class FormSettingPreset : FormSkinFramePop
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static System.Drawing.Color GetTransparentColor()
		{
			return System.Drawing.Color.Transparent;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCheckedBackColor(object a, System.Drawing.Color e)
		{
			((System.Windows.Forms.FlatButtonAppearance) a).CheckedBackColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMouseDownBackColor(object a, System.Drawing.Color e)
		{
			((System.Windows.Forms.FlatButtonAppearance) a).MouseDownBackColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMouseOverBackColor(object a, System.Drawing.Color e)
		{
			((System.Windows.Forms.FlatButtonAppearance) a).MouseOverBackColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetFlatStyle(object a, System.Windows.Forms.FlatStyle e)
		{
			((System.Windows.Forms.ButtonBase) a).FlatStyle = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetFont(object a, object e)
		{
			((System.Windows.Forms.Control) a).Font = (System.Drawing.Font) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetForeColor(object a, System.Drawing.Color e)
		{
			((System.Windows.Forms.Control) a).ForeColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetLocation(object a, System.Drawing.Point e)
		{
			((System.Windows.Forms.Control) a).Location = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMargin(object a, System.Windows.Forms.Padding e)
		{
			((System.Windows.Forms.Control) a).Margin = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMinimumSize(object a, System.Drawing.Size e)
		{
			((System.Windows.Forms.Control) a).MinimumSize = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetControlName(object a, object e)
		{
			((System.Windows.Forms.Control) a).Name = (string) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetSize(object a, System.Drawing.Size e)
		{
			((System.Windows.Forms.Control) a).Size = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTabIndex(object a, int e)
		{
			((System.Windows.Forms.Control) a).TabIndex = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetButtonText(object a, object e)
		{
			((System.Windows.Forms.ButtonBase) a).Text = (string) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetUseVisualStyleBackColor(object a, bool e)
		{
			((System.Windows.Forms.ButtonBase) a).UseVisualStyleBackColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboArrowImage(object a, object e)
		{
			((global::Controls.GControl.GComboBox<object>) a).ArrowImage = (System.Drawing.Image) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBackColor(object a, System.Drawing.Color e)
		{
			((System.Windows.Forms.Control) a).BackColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboBorderColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).BorderColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboBorderSides(object a, System.Windows.Forms.AnchorStyles e)
		{
			((global::Controls.GControl.GComboBox<object>) a).BorderSides = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboCloseOnDoubleClick(object a, bool e)
		{
			((global::Controls.GControl.GComboBox<object>) a).CloseOnDoubleClick = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboCornerRadius(object a, Framework.Extension.ArcRadiusF e)
		{
			((global::Controls.GControl.GComboBox<object>) a).CornerRadius = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboCornerRadiusDropDown(object a, Framework.Extension.ArcRadiusF e)
		{
			((global::Controls.GControl.GComboBox<object>) a).CornerRadiusDropDown = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDisableBackColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).DisableBackColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDisableBorderColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).DisableBorderColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDisabled(object a, bool e)
		{
			((global::Controls.GControl.GComboBox<object>) a).Disabled = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDisableForeColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).DisableForeColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDisableImage(object a, object e)
		{
			((global::Controls.GControl.GComboBox<object>) a).DisableImage = (System.Drawing.Image) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDownBackColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).DownBackColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDownBackColorDropDown(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).DownBackColorDropDown = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDownBorderColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).DownBorderColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDownBorderColorDropDown(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).DownBorderColorDropDown = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDownForeColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).DownForeColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDownForeColorDropDown(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).DownForeColorDropDown = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDownImage(object a, object e)
		{
			((global::Controls.GControl.GComboBox<object>) a).DownImage = (System.Drawing.Image) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboDropDownStyle(object a, System.Windows.Forms.ComboBoxStyle e)
		{
			((global::Controls.GControl.GComboBox<object>) a).DropDownStyle = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverBackColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).HoverBackColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverBackColorDropDown(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).HoverBackColorDropDown = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverBorderColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).HoverBorderColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverBorderColorDropDown(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).HoverBorderColorDropDown = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverForeColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).HoverForeColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverForeColorDropDown(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).HoverForeColorDropDown = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverImage(object a, object e)
		{
			((global::Controls.GControl.GComboBox<object>) a).HoverImage = (System.Drawing.Image) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboImageAlign(object a, System.Drawing.ContentAlignment e)
		{
			((global::Controls.GControl.GComboBox<object>) a).ImageAlign = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboItemHeight(object a, int e)
		{
			((global::Controls.GControl.GComboBox<object>) a).ItemHeight = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboMaxDropDownItems(object a, int e)
		{
			((global::Controls.GControl.GComboBox<object>) a).MaxDropDownItems = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalBackColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).NormalBackColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalBackColorDropDown(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).NormalBackColorDropDown = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalBorderColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).NormalBorderColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalBorderColorDropDown(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).NormalBorderColorDropDown = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalForeColor(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).NormalForeColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalForeColorDropDown(object a, System.Drawing.Color e)
		{
			((global::Controls.GControl.GComboBox<object>) a).NormalForeColorDropDown = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalImage(object a, object e)
		{
			((global::Controls.GControl.GComboBox<object>) a).NormalImage = (System.Drawing.Image) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboSelectedIndex(object a, int e)
		{
			((global::Controls.GControl.GComboBox<object>) a).SelectedIndex = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboTextAlign(object a, System.Drawing.ContentAlignment e)
		{
			((global::Controls.GControl.GComboBox<object>) a).TextAlign = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetLabelAutoSize(object a, bool e)
		{
			((System.Windows.Forms.Label) a).AutoSize = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetLabelText(object a, object e)
		{
			((System.Windows.Forms.Label) a).Text = (string) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetControls(object a)
		{
			return ((System.Windows.Forms.Control) a).Controls;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddControl(object a, object e)
		{
			((System.Windows.Forms.Control.ControlCollection) a).Add((System.Windows.Forms.Control) e);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static System.Drawing.Color GetOrangeRedColor()
		{
			return System.Drawing.Color.OrangeRed;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetPictureBoxTabIndex(object a, int e)
		{
			((System.Windows.Forms.PictureBox) a).TabIndex = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetPictureBoxTabStop(object a, bool e)
		{
			((System.Windows.Forms.PictureBox) a).TabStop = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetDock(object a, System.Windows.Forms.DockStyle e)
		{
			((System.Windows.Forms.Control) a).Dock = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetHandCursor()
		{
			return System.Windows.Forms.Cursors.Hand;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCursor(object a, object e)
		{
			((System.Windows.Forms.Control) a).Cursor = (System.Windows.Forms.Cursor) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMaximumSize(object a, System.Drawing.Size e)
		{
			((System.Windows.Forms.Control) a).MaximumSize = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetAutoScaleDimensions(object a, System.Drawing.SizeF e)
		{
			((System.Windows.Forms.ContainerControl) a).AutoScaleDimensions = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetAutoScaleMode(object a, System.Windows.Forms.AutoScaleMode e)
		{
			((System.Windows.Forms.ContainerControl) a).AutoScaleMode = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetClientSize(object a, System.Drawing.Size e)
		{
			((System.Windows.Forms.Form) a).ClientSize = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetFormControls(object a)
		{
			return ((System.Windows.Forms.Control) a).Controls;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetFormName(object a, object e)
		{
			((System.Windows.Forms.Control) a).Name = (string) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetStartPosition(object a, System.Windows.Forms.FormStartPosition e)
		{
			((System.Windows.Forms.Form) a).StartPosition = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetFormText(object a, object e)
		{
			((System.Windows.Forms.Form) a).Text = (string) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ResumeControlLayout(object a, bool e)
		{
			((System.Windows.Forms.Control) a).ResumeLayout(e);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void PerformControlLayout(object a)
		{
			((System.Windows.Forms.Control) a).PerformLayout();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void EndInitialize(object a)
		{
			((System.ComponentModel.ISupportInitialize) a).EndInit();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ResumeFormLayout(object a, bool e)
		{
			((System.Windows.Forms.Control) a).ResumeLayout(e);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RemoveClickHandler(object a, object e)
		{
			((System.Windows.Forms.Control) a).Click -= (EventHandler) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddClickHandler(object a, object e)
		{
			((System.Windows.Forms.Control) a).Click += (EventHandler) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetShowInTaskbar(object a, bool e)
		{
			((System.Windows.Forms.Form) a).ShowInTaskbar = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetIgnoreComments(object a, bool e)
		{
			((System.Xml.XmlReaderSettings) a).IgnoreComments = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetIgnoreWhitespace(object a, bool e)
		{
			((System.Xml.XmlReaderSettings) a).IgnoreWhitespace = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCloseInput(object a, bool e)
		{
			((System.Xml.XmlReaderSettings) a).CloseInput = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object CreateXmlReader(object a, object e)
		{
			return System.Xml.XmlReader.Create((System.IO.TextReader) a, (System.Xml.XmlReaderSettings) e);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Type GetTypeFromHandle(RuntimeTypeHandle a)
		{
			return Type.GetTypeFromHandle(a);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object DeserializeXml(object a, object e)
		{
			return ((System.Xml.Serialization.XmlSerializer) a).Deserialize((System.Xml.XmlReader) e);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetProjectError(object a)
		{
			ProjectData.SetProjectError((Exception) a);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ClearProjectError()
		{
			ProjectData.ClearProjectError();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsDesignMode(object a)
		{
			return ((FormSettingPreset) a).DesignMode;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddTextBoxValidatedHandler(object a, object e)
		{
			((global::Controls.GControl.GComboBox<object>) a).TextBoxValidated += (EventHandler) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static System.Drawing.Color GetNormalBackColor()
		{
			return StaticMethods.UINormalColor();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetFormBackColor(object a, System.Drawing.Color e)
		{
			((System.Windows.Forms.Form) a).BackColor = e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResetImage()
		{
			return FormMainResources.ResetImage();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetLanguageText(object a, object e)
		{
			return LangHelper.GetLang((string) a, (string) e);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetPanelText(object a, object e)
		{
			((System.Windows.Forms.Panel) a).Text = (string) e;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool StringEquals(object a, object e, System.StringComparison g)
		{
			return string.Equals((string) a, (string) e, g);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetOrdinalIgnoreCaseComparer()
		{
			return StringComparer.OrdinalIgnoreCase;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetCollectionCount(object a)
		{
			return ((System.Collections.ObjectModel.Collection<object>) a).Count;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetObjectValue(object a)
		{
			return RuntimeHelpers.GetObjectValue(a);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object ConvertToString(object a)
		{
			return Convert.ToString(a);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object ToCharArray(object a)
		{
			return ((string) a).ToCharArray();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object SplitString(object a, object e,
			System.StringSplitOptions g)
		{
			return ((string) a).Split((char[]) e, g);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Guid NewGuid()
		{
			return Guid.NewGuid();
		}
	}
}
