/*
 * Builds the conversion page and wires it together. The constructor hooks the buttons, menu items,
 * merge switch and drag-and-drop targets to their handlers, builds the profile drop-down, applies
 * images and then localized texts, and the texts in turn trigger a layout pass. Picking a profile
 * in the drop-down stores it on ConverterManager.Instance, closes the popup and pushes it to every
 * listed row. Layout is recomputed from the page bounds after each text update and, once loaded,
 * on every resize. Adding a folder scans it recursively and hands supported files to
 * OpenFilesProc.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Linq;
using System.Windows.Forms;
using AppCore;
using CommonUtility;
using Framework;
using Framework.Extension;
using log4net;
using Microsoft.VisualBasic.CompilerServices;
using ProfileImages;
using VideoConverter.Properties;

namespace VideoConverter
{
	public partial class ConverterPage : MainPage
	{
		public ConverterPage()
		{
			workerThreads = new System.Collections.Generic.List<System.Threading.Thread>();
			InitializeComponent();
			// The designer that wired these handlers is lost; the handlers are the bodies in the
			// other parts of this class.
			BtnAddFile.Click += BtnAddFile_Click;
			// The middle button and the four add items share one open-files handler, while
			// BtnAddFile keeps its own.
			btnAddFileMiddle.Click += BtnOpenFiles_Click;
			miAddVideo.Click += BtnOpenFiles_Click;
			miAddAudio.Click += BtnOpenFiles_Click;
			miAddImages.Click += BtnOpenFiles_Click;
			miOpenDVD.Click += BtnOpenFiles_Click;
			miAddFolder.Click += AddFolder_Click;
			BtnEdit.Click += BtnEdit_Click;
			btnConvert.Click += BtnConvert_Click;
			btnSettings.Click += BtnSettings_Click;
			btnBrowse.Click += BtnBrowse_Click;
			btnOpenOutPath.Click += BtnSaveto_Click;
			txtSaveto.TextChanged += TxtSaveto_TextChanged;
			txtSaveto.KeyPress += TxtSaveto_KeyPress;
			UcSwitchMerge.IsOnChanged += HandleRegistrationState;
			miPlay.Click += BtnPlay_Click;
			miEdit.Click += BtnEdit_Click;
			miTrim.Click += BtnTrim_Click;
			miRemove.Click += BtnDelete_Click;
			miClear.Click += BtnClear_Click;
			miMediaInformation.Click += HandleInfoButtonClick;
			miOpenFileLocation.Click += HandleOpenFileClick;
			// The list and the panel beneath it take the same three drag handlers, so a drop works
			// while either is showing.
			ConvertPage.AllowDrop = true;
			ConvertPage.DragEnter += ListItems_DragEnter;
			ConvertPage.DragOver += ConvertPage_DragOver;
			ConvertPage.DragDrop += ConvertPage_DragDrop;
			pnlContent.AllowDrop = true;
			pnlContent.DragEnter += ListItems_DragEnter;
			pnlContent.DragOver += ConvertPage_DragOver;
			pnlContent.DragDrop += ConvertPage_DragDrop;
			Load += ConverterPage_Load;
			// The popup is built before the skin and texts, and UpdateLanguage runs last because
			// it ends with the layout pass that uses the finished label sizes.
			InitializeProfilePopup();
			ApplySkin();
			UpdateLanguage();
		}

		public ConvertStatusBar Statusbar
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return statusBar;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				statusBar = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeLayout()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeProfilePopup()
		{
			// One state object per page carries the page and popup to the profile-chosen handler,
			// since the ProfileBox event passes neither.
			ProfilePopupState state = new ProfilePopupState();
			state.page = this;
			ProfileBox profileBox = new ProfileBox();
			profileBox.Dock = DockStyle.Fill;
			profileBox.Padding = new Padding(1);
			// The box starts on whatever profile is current while the page is being constructed.
			profileBox.CurProfile = ConverterManager.Instance.CurProfile;
			PopupEx popup = new PopupEx(profileBox);
			popup.SeamlessGlassRendering = false;
			popup.ShowingAnimation = PopupEx.PopupAnimations.BottomToTop | PopupEx.PopupAnimations.Slide;
			popup.HidingAnimation = PopupEx.PopupAnimations.TopToBottom | PopupEx.PopupAnimations.Slide;
			state.popup = popup;
			state.popup.Host.BackColor = Color.FromArgb(46, 43, 44);
			// Before each hide the popup is resized and moved by ProfilePopup_Hiding.
			state.popup.Hiding += new CancelEventHandler(ProfilePopup_Hiding);
			// The profile box's Click_ goes to a handler on the ProfilePopupState object, which holds
			// this page and the popup.
			profileBox.Click_ += new EventHandler(state.OnProfileChosen);
			btnProfile.DropDownMenu = state.popup;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ProfilePopup_Hiding(object a, CancelEventArgs e)
		{
			// Senders other than a PopupEx are ignored.
			PopupEx popupPanel = a as PopupEx;
			if (popupPanel == null)
			{
				return;
			}
			// PointToClient(Point.Empty) gives the negated screen origin of each control, so
			// pagePoint.Y - point.Y is how far the profile button sits below the page top.
			Point pagePoint = PointToClient(Point.Empty);
			Point point = btnProfile.PointToClient(Point.Empty);
			int oldHeight = popupPanel.Content.Height;
			// The content takes that distance as its height, but never below 520. With the button
			// 300 px down, the height becomes 520.
			popupPanel.Content.Height = MathExt.Clamp<int>(checked(pagePoint.Y - point.Y), 520, int.MaxValue);
			// With an old height of 600 and a new one of 520, delta is 80 and the popup moves 80
			// px down. If the height grows, it moves up instead. Either way its bottom edge stays
			// where the default location put it. The checked blocks throw on overflow.
			int delta = checked(oldHeight - popupPanel.Content.Height);
			Point defaultLocation = popupPanel.DefaultLocation;
			defaultLocation.Offset(0, delta);
			popupPanel.Location = defaultLocation;
			popupPanel.DisplayLocation = defaultLocation;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void LastConvertOptionChanged()
		{
			// Rows are refreshed only while the list is visible. A hidden list keeps its rows
			// untouched.
			if (this.ConvertPage != null && this.ConvertPage.Visible)
			{
				foreach (ConvertItem current in this.ConvertPage.ItemsList)
				{
					// The profile is assigned first, so the refresh that follows sees the new
					// output profile.
					current.TaskItem_.OutProfile = ConverterManager.Instance.CurProfile;
					current.Updates();
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void LastConvertMergeChanged(bool merge)
		{
			if (this.ConvertPage != null && this.ConvertPage.Visible)
			{
				foreach (ConvertItem current in this.ConvertPage.ItemsList)
				{
					// While merging is on, each row's own Convert button is disabled.
					current.btnConvert.Enabled = !merge;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ApplySkin()
		{
			btnConvert.CornerRadius = new ArcRadiusF(2f);
			BtnAddFile.CornerRadius = new ArcRadiusF(6f);
			btnAddFileMiddle.CornerRadius = new ArcRadiusF(21.5f);
			btnConvert.NormalImage = Resources.btnConvert;
			// These backgrounds are looked up by resource name and cast, so a name with no
			// resource leaves the background unset.
			this.ConvertPage.BackgroundImage = (Image)Resources.ResourceManager.GetObject("string_3960");
			pnlBottom.BackgroundImage = (Image)Resources.ResourceManager.GetObject("string_7362");
			BtnAddFile.NormalImage = Resources.Open;
			BtnAddFile.HoverImage = Resources.Open_hover;
			btnAddFileMiddle.NormalImage = Resources.Open;
			btnAddFileMiddle.HoverImage = Resources.Open_hover;
			btnBrowse.ImageNormal = Resources.btnOpenNormal;
			btnBrowse.ImageHover = Resources.btnOpenHover;
			btnBrowse.ImageDown = Resources.btnOpenDown;
			btnProfile.NormalImage = Resources.btnOpenNormal;
			btnProfile.HoverImage = Resources.btnOpenHover;
			btnProfile.DownImage = Resources.btnOpenNormalInverse;
			btnProfile.NormalDropDownButtonImage = Resources.btnOpenInverse;
			btnProfile.HoverDropDownButtonImage = Resources.btnOpenHoverInverse;
			btnProfile.DownDropDownButtonImage = Resources.btnOpenDownInverse;
			// The page starts in its empty state, with the centred add prompt and button shown and
			// the item list hidden.
			lbAddFileMiddle.Visible = true;
			btnAddFileMiddle.Visible = true;
			this.ConvertPage.Visible = false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void UpdateLanguage()
		{
			BtnAddFile.Text = LangHelper.GetLang("string_7380", "string_7402");
			BtnAddFile.Refresh();
			BtnEdit.Text = LangHelper.GetLang("string_7424", "string_6276");
			lbAddFileMiddle.Text = LangHelper.GetLang("string_7436", "string_7460");
			btnAddFileMiddle.Text = LangHelper.GetLang("string_7380", "string_7402");
			lbMerge.Text = LangHelper.GetLang("string_7502", "string_6358");
			// These two labels get a further string appended after the localized text.
			lbProfile.Text = string.Concat(LangHelper.GetLang("string_7530", "string_7564"), "string_7582");
			lbSaveto.Text = string.Concat(LangHelper.GetLang("string_7590", "string_7620"), "string_7636");
			btnBrowse.ToolTip1.Text = LangHelper.GetLang("string_7642", "string_7686");
			btnSettings.Text = LangHelper.GetLang("string_7750", "string_6676");
			btnOpenOutPath.Text = LangHelper.GetLang("string_7770", "string_6598");
			btnConvert.Text = LangHelper.GetLang("string_7782", "string_6776");
			miPlay.Text = LangHelper.GetLang("string_7808", "string_6848");
			miEdit.Text = LangHelper.GetLang("string_7424", "string_6276");
			miTrim.Text = LangHelper.GetLang("string_4026", "string_7820");
			miRemove.Text = LangHelper.GetLang("string_7832", "string_6944");
			miClear.Text = LangHelper.GetLang("string_7848", "string_6978");
			miMediaInformation.Text = LangHelper.GetLang("string_7862", "string_7048");
			miOpenFileLocation.Text = LangHelper.GetLang("string_7900", "string_7126");
			// Layout runs after the texts change because it positions controls from the label
			// widths.
			UpdateLayout();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			// Resizes are followed only after base.OnLoad, so size changes before loading don't
			// trigger a relayout.
			SizeChanged += new EventHandler(ConverterPage_SizeChanged);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void UpdateLayout()
		{
			SuspendLayout();
			Rectangle bounds = Bounds;
			int left = bounds.Left;
			bounds = Bounds;
			// The content panel starts 95 px below the page top and runs down to the top of the
			// bottom panel.
			int top = checked(bounds.Top + 95);
			bounds = Bounds;
			pnlContent.Bounds = Rectangle.FromLTRB(left, top, bounds.Right, pnlBottom.Top);
			pnlBottom.Padding = new Padding(0, 1, 0, 0);
			// The prompt is centred across the content and placed a third of the way down. With an
			// 800 px content width and a 200 px label, its left edge is 300.
			lbAddFileMiddle.Left = checked((int)Math.Round((double)pnlContent.Width / 2.0 - (double)lbAddFileMiddle.Width / 2.0));
			lbAddFileMiddle.Top = checked((int)Math.Round((double)pnlContent.Height / 3.0));
			// The middle button starts a quarter of the label width in, at 350 in that example,
			// and sits 10 px below the label.
			btnAddFileMiddle.Left = checked((int)Math.Round((double)lbAddFileMiddle.Left + (double)lbAddFileMiddle.Width / 4.0));
			btnAddFileMiddle.Top = checked(lbAddFileMiddle.Top + lbAddFileMiddle.Height + 10);
			// The merge switch sits 40 px left of Convert, and its label 10 px left of the switch.
			UcSwitchMerge.Left = checked(btnConvert.Left - UcSwitchMerge.Width - 40);
			UcSwitchMerge.Top = checked((int)Math.Round((double)btnConvert.Top + (double)UcSwitchMerge.Height / 2.0));
			lbMerge.Top = checked(UcSwitchMerge.Top + 5);
			lbMerge.Left = checked(UcSwitchMerge.Left - lbMerge.Width - 10);
			this.ConvertPage.Dock = DockStyle.Fill;
			ResumeLayout();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AddFolder_Click(object sender, EventArgs e)
		{
			// The selected path is cleared even when the click is then ignored during a
			// conversion.
			NativeFolderBrowserDialog.SelectedPath = "";
			if (isConverting)
			{
				return;
			}
			DialogResult dialogResult = NativeFolderBrowserDialog.ShowDialog();
			// The page is repainted whether or not the dialog was confirmed. Folders are added only on OK.
			Refresh();
			if (dialogResult != DialogResult.OK)
			{
				return;
			}
			AddFolders(NativeFolderBrowserDialog.SelectedPaths, true);
		}

		private void ConverterPage_SizeChanged(object sender, EventArgs e)
		{
			UpdateLayout();
		}

		/// <summary>Adds the media files found in the folders and their subfolders, as a drop of those files would.</summary>
		private void AddFolders(string[] folders, bool writeThread)
		{
			var files = new System.Collections.Generic.List<string>();
			foreach (string folder in folders)
			{
				// Paths that no longer exist are skipped without error.
				if (System.IO.Directory.Exists(folder))
					files.AddRange(System.IO.Directory.GetFiles(folder, "*", System.IO.SearchOption.AllDirectories).Where(IsSupportedFile));
			}
			// If nothing usable is found, OpenFilesProc is not called at all.
			if (files.Count > 0)
				OpenFilesProc(files.ToArray(), writeThread);
		}

		/// <summary>The profile popup's state: picking a profile makes it current and hands it to every row.</summary>
		private sealed class ProfilePopupState
		{
			internal PopupEx popup;
			internal ConverterPage page;

			/// <summary>
			/// Even a sender that is not a ProfileBox still closes the popup and refreshes the
			/// rows. The profile is stored before the refresh so the rows read the new value.
			/// </summary>
			internal void OnProfileChosen(object sender, EventArgs e)
			{
				var profileBox = sender as ProfileBox;
				if (profileBox != null)
					ConverterManager.Instance.CurProfile = profileBox.CurProfile;
				popup.Close();
				page.LastConvertOptionChanged();
			}
		}
	}
}
