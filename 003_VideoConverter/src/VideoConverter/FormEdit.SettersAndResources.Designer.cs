using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Drawing;
using Controls.GControl;
using ProfileImages;
using System.Reactive.Disposables;
using System.Reactive.Linq;

namespace VideoConverter
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class FormEdit : FormSkinFramePop
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverBackColor(object a, Color e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).HoverBackColor = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverBackColorDropDown(object a, Color e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).HoverBackColorDropDown = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverBorderColor(object a, Color e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).HoverBorderColor = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverBorderColorDropDown(object a, Color e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).HoverBorderColorDropDown = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverForeColor(object a, Color e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).HoverForeColor = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverForeColorDropDown(object a, Color e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).HoverForeColorDropDown = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboHoverImage(object a, object e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).HoverImage = (global::System.Drawing.Image)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboImageAlign(object a, ContentAlignment e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).ImageAlign = (global::System.Drawing.ContentAlignment)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboItemHeight(object a, int e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).ItemHeight = (int)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboMaxDropDownItems(object a, int e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).MaxDropDownItems = (int)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalBackColor(object a, Color e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).NormalBackColor = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalBackColorDropDown(object a, Color e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).NormalBackColorDropDown = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalBorderColor(object a, Color e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).NormalBorderColor = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalBorderColorDropDown(object a, Color e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).NormalBorderColorDropDown = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalForeColor(object a, Color e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).NormalForeColor = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalForeColorDropDown(object a, Color e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).NormalForeColorDropDown = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboNormalImage(object a, object e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).NormalImage = (global::System.Drawing.Image)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboSelectedIndex(object a, int e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).SelectedIndex = (int)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboTextAlign(object a, ContentAlignment e)
		{
			((global::Controls.GControl.GComboBox<VideoConverter.SubtitleStyleColors>)(a)).TextAlign = (global::System.Drawing.ContentAlignment)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMinimumSize(object a, Size e)
		{
			((global::System.Windows.Forms.Control)(a)).MinimumSize = (global::System.Drawing.Size)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTag(object a, object e)
		{
			((global::System.Windows.Forms.Control)(a)).Tag = (object)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTextBoxBackColor(object a, Color e)
		{
			((global::System.Windows.Forms.TextBoxBase)(a)).BackColor = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTextBoxBackgroundImageLayout(object a, ImageLayout e)
		{
			((global::System.Windows.Forms.TextBoxBase)(a)).BackgroundImageLayout = (global::System.Windows.Forms.ImageLayout)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTextBoxBorderStyle(object a, BorderStyle e)
		{
			((global::System.Windows.Forms.TextBoxBase)(a)).BorderStyle = (global::System.Windows.Forms.BorderStyle)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTextBoxForeColor(object a, Color e)
		{
			((global::System.Windows.Forms.TextBoxBase)(a)).ForeColor = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTextBoxShortcutsEnabled(object a, bool e)
		{
			((global::System.Windows.Forms.TextBoxBase)(a)).ShortcutsEnabled = (bool)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetHandCursor()
		{
			object r = Cursors.Hand;
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCursor(object a, object e)
		{
			((global::System.Windows.Forms.Control)(a)).Cursor = (global::System.Windows.Forms.Cursor)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetAutoScaleDimensions(object a, SizeF e)
		{
			((global::System.Windows.Forms.ContainerControl)(a)).AutoScaleDimensions = (global::System.Drawing.SizeF)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetAutoScaleMode(object a, AutoScaleMode e)
		{
			((global::System.Windows.Forms.ContainerControl)(a)).AutoScaleMode = (global::System.Windows.Forms.AutoScaleMode)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetClientSize(object a, Size e)
		{
			((global::System.Windows.Forms.Form)(a)).ClientSize = (global::System.Drawing.Size)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetControls(object a)
		{
			object r = ((global::System.Windows.Forms.Control)(a)).Controls;
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetName(object a, object e)
		{
			((global::System.Windows.Forms.Control)(a)).Name = (string)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetPadding(object a, Padding e)
		{
			((global::System.Windows.Forms.Control)(a)).Padding = (global::System.Windows.Forms.Padding)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetStartPosition(object a, FormStartPosition e)
		{
			((global::System.Windows.Forms.Form)(a)).StartPosition = (global::System.Windows.Forms.FormStartPosition)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetFormText(object a, object e)
		{
			((global::System.Windows.Forms.Form)(a)).Text = (string)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void EndInit(object a)
		{
			((global::System.ComponentModel.ISupportInitialize)(a)).EndInit();
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ResumeControlLayout(object a, bool e)
		{
			((global::System.Windows.Forms.Control)(a)).ResumeLayout((bool)(e));
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void PerformControlLayout(object a)
		{
			((global::System.Windows.Forms.Control)(a)).PerformLayout();
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ResumeFormLayout(object a, bool e)
		{
			((global::System.Windows.Forms.Control)(a)).ResumeLayout((bool)(e));
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RemoveClick(object a, object e)
		{
			((global::System.Windows.Forms.Control)(a)).Click -= (global::System.EventHandler)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddClick(object a, object e)
		{
			((global::System.Windows.Forms.Control)(a)).Click += (global::System.EventHandler)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RemoveTextChanged(object a, object e)
		{
			((global::System.Windows.Forms.Control)(a)).TextChanged -= (global::System.EventHandler)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddTextChanged(object a, object e)
		{
			((global::System.Windows.Forms.Control)(a)).TextChanged += (global::System.EventHandler)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RemoveTrackBarValueChanged(object a, object e)
		{
			((global::Framework.Controls.Component.gTrackBar.gTrackBar)(a)).ValueChanged -= (global::System.EventHandler)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddTrackBarValueChanged(object a, object e)
		{
			((global::Framework.Controls.Component.gTrackBar.gTrackBar)(a)).ValueChanged += (global::System.EventHandler)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void InitializeRuntime()
		{
			global::RuntimeSupport.Initializer.Initialize();
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsDesignMode(object a)
		{
			bool r = ((global::VideoConverter.FormEdit)(a)).DesignMode;
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddSelectedIndexChanged(object a, object e)
		{
			((global::System.Windows.Forms.ComboBox)(a)).SelectedIndexChanged += (global::System.EventHandler)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddTabPageVisibleChanged(object a, object e)
		{
			((global::System.Windows.Forms.TabPage)(a)).VisibleChanged += (global::System.EventHandler)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBindingDataSource(object a, object e)
		{
			((global::System.Windows.Forms.BindingSource)(a)).DataSource = (object)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddPositionChanged(object a, object e)
		{
			((global::System.Windows.Forms.BindingSource)(a)).PositionChanged += (global::System.EventHandler)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddCurrentChanged(object a, object e)
		{
			((global::System.Windows.Forms.BindingSource)(a)).CurrentChanged += (global::System.EventHandler)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddCurrentItemChanged(object a, object e)
		{
			((global::System.Windows.Forms.BindingSource)(a)).CurrentItemChanged += (global::System.EventHandler)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddListChanged(object a, object e)
		{
			((global::System.Windows.Forms.BindingSource)(a)).ListChanged += (global::System.ComponentModel.ListChangedEventHandler)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource01()
		{
			object r = global::ResourceAccess.FormResources.Resource01();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetPictureImage(object a, object e)
		{
			((global::System.Windows.Forms.PictureBox)(a)).Image = (global::System.Drawing.Image)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetFormBackColor(object a, Color e)
		{
			((global::System.Windows.Forms.Form)(a)).BackColor = (global::System.Drawing.Color)(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource02()
		{
			object r = global::ResourceAccess.FormResources.Resource02();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource03()
		{
			object r = global::ResourceAccess.FormResources.Resource03();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource04()
		{
			object r = global::ResourceAccess.FormResources.Resource04();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource05()
		{
			object r = global::ResourceAccess.FormResources.Resource05();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource06()
		{
			object r = global::ResourceAccess.FormResources.Resource06();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource07()
		{
			object r = global::ResourceAccess.FormResources.Resource07();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource08()
		{
			object r = global::ResourceAccess.FormResources.Resource08();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource09()
		{
			object r = global::ResourceAccess.FormResources.Resource09();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource10()
		{
			object r = global::ResourceAccess.FormResources.Resource10();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource11()
		{
			object r = global::ResourceAccess.FormResources.Resource11();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource12()
		{
			object r = global::ResourceAccess.FormResources.Resource12();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource13()
		{
			object r = global::ResourceAccess.FormResources.Resource13();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource14()
		{
			object r = global::ResourceAccess.FormResources.Resource14();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource15()
		{
			object r = global::ResourceAccess.FormResources.Resource15();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource16()
		{
			object r = global::ResourceAccess.FormResources.Resource16();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource17()
		{
			object r = global::ResourceAccess.FormResources.Resource17();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource18()
		{
			object r = global::ResourceAccess.FormResources.Resource18();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource19()
		{
			object r = global::ResourceAccess.FormResources.Resource19();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource20()
		{
			object r = global::ResourceAccess.FormResources.Resource20();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource21()
		{
			object r = global::ResourceAccess.FormResources.Resource21();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource22()
		{
			object r = global::ResourceAccess.FormResources.Resource22();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource23()
		{
			object r = global::ResourceAccess.FormResources.Resource23();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource24()
		{
			object r = global::ResourceAccess.FormResources.Resource24();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource25()
		{
			object r = global::ResourceAccess.FormResources.Resource25();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource26()
		{
			object r = global::ResourceAccess.FormResources.Resource26();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource27()
		{
			object r = global::ResourceAccess.FormResources.Resource27();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource28()
		{
			object r = global::ResourceAccess.FormResources.Resource28();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource29()
		{
			object r = global::ResourceAccess.FormResources.Resource29();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource30()
		{
			object r = global::ResourceAccess.FormResources.Resource30();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource31()
		{
			object r = global::ResourceAccess.FormResources.Resource31();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource32()
		{
			object r = global::ResourceAccess.FormResources.Resource32();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource33()
		{
			object r = global::ResourceAccess.FormResources.Resource33();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSharedResource1()
		{
			object r = global::ResourceAccess.SharedResources.Resource1();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSharedResource2()
		{
			object r = global::ResourceAccess.SharedResources.Resource2();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSharedResource3()
		{
			object r = global::ResourceAccess.SharedResources.Resource3();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSharedResource4()
		{
			object r = global::ResourceAccess.SharedResources.Resource4();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSharedResource5()
		{
			object r = global::ResourceAccess.SharedResources.Resource5();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSharedResource6()
		{
			object r = global::ResourceAccess.SharedResources.Resource6();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource34()
		{
			object r = global::ResourceAccess.FormResources.Resource34();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource35()
		{
			object r = global::ResourceAccess.FormResources.Resource35();
			return r;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResource36()
		{
			object r = global::ResourceAccess.FormResources.Resource36();
			return r;
		}
	}
}
