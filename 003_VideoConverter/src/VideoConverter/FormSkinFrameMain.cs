/*
 * Draws and drives a custom main-window header on top of FormSkinFrame: it fills the header band,
 * paints the icon, a company line and a product title, draws close, maximize/restore, minimize and
 * menu buttons, and lays out four more header buttons to the left of the menu button. Every button
 * rectangle is computed on demand from the current Width, so hit tests in the mouse handlers and
 * repaint invalidation follow resizing. Mouse-move and mouse-down handlers update per-button hover
 * and pressed flags whose setters invalidate only that button's rectangle, and clicks are routed
 * to empty virtual hooks. A separate FormDisableMask window is kept over the form's bounds and is
 * shown or hidden as the form is deactivated, re-enabled, activated or hidden.
 */
using AppCore;
using CommonUtility;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace VideoConverter
{
	[DesignerGenerated()]
	public class FormSkinFrameMain : FormSkinFrame
	{
		private IContainer components;

		/// <summary>
		/// Shared 18 by 18 size of every header button, set in the static constructor; all button
		/// rectangles and the height of the moving-region cutout use it.
		/// </summary>
		private static Size buttonSize;

		/// <summary>
		/// Brushes are static: they are created once in the static constructor and shared by every
		/// instance of this form.
		/// </summary>
		private static Brush headerBrush;

		private static Brush companyBrush;

		private static Brush titleBrush;

		/// <summary>
		/// Drag region for the header, rebuilt by UpdateMovingRegion on each size change; it is
		/// null until that first runs.
		/// </summary>
		private Region movingRegion;

		private int buttonTop;

		private int buttonRightMargin;

		private int buttonSpacing;

		/// <summary>
		/// Overlay window created with the form; it is set to null when it closes, after which
		/// ShowDisableMask does nothing.
		/// </summary>
		private FormDisableMask disableMask;

		private bool showAccountAlert;

		private int newMessageCount;

		/// <summary>
		/// Pressed and hover flags for the five custom header buttons; set them through the
		/// properties below so that a change repaints the button.
		/// </summary>
		private bool mouseDownBtnMenu;

		private bool mouseHoverBtnMenu;

		private bool mouseDownBtnApps;

		private bool mouseHoverBtnApps;

		private bool mouseDownBtnMessage;

		private bool mouseHoverBtnMessage;

		private bool mouseDownBtnAccount;

		private bool mouseHoverBtnAccount;

		private bool mouseDownBtnStore;

		private bool mouseHoverBtnStore;

		/// <summary>
		/// When true, OnDeactivate shows the disable mask over a visible form that can't take
		/// focus.
		/// </summary>
		private bool autoDisableMask;

		[MethodImpl(MethodImplOptions.NoInlining)]
		public FormSkinFrameMain()
		{
			// The header buttons sit 14 pixels down, 20 pixels apart and 20 pixels in from the right.
			buttonTop = 14;
			buttonRightMargin = 20;
			buttonSpacing = 20;
			// The mask must exist before OnLoad, which sets its owner and hooks its FormClosed
			// event.
			disableMask = new FormDisableMask();
			InitializeComponent();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Scales by DPI from a 96 DPI design baseline and sets the initial 492 by 355 client size
		/// and the main form name.
		/// </summary>
		[DebuggerStepThrough()]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeComponent()
		{
			((Control)this).SuspendLayout();
			((ContainerControl)this).AutoScaleDimensions = new SizeF(96f, 96f);
			((ContainerControl)this).AutoScaleMode = AutoScaleMode.Dpi;
			ClientSize = new Size(492, 355);
			((Control)this).Name = FormSkinFrame.FORM_NAME_MAIN;
			((Control)this).ResumeLayout(false);
		}

		/// <summary>
		/// Uses the smaller Font12 for the LANGUAGE_SVENSKA, LANGUAGE_ENGLISH and LANGUAGE_DESNA
		/// settings and Font14 for any other language; CompareString with false compares by exact
		/// binary match, so case matters.
		/// </summary>
		private Font CompanyFont
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				string language = AppSettings.languageCurrent;
				if (Operators.CompareString(language, FormSkinFrame.LANGUAGE_SVENSKA, false) == 0 || Operators.CompareString(language, FormSkinFrame.LANGUAGE_ENGLISH, false) == 0 || Operators.CompareString(language, FormSkinFrame.LANGUAGE_DESNA, false) == 0)
				{
					return CommonUtility.Fonts.Font12;
				}
				return CommonUtility.Fonts.Font14;
			}
		}

		public bool AutoDisableMask
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return autoDisableMask;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				autoDisableMask = value;
			}
		}

		/// <summary>
		/// Adds one extended window style bit to whatever the base class requests; it is ORed in,
		/// so the base bits are kept.
		/// </summary>
		protected override CreateParams CreateParams
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				CreateParams createParams = base.CreateParams;
				createParams.ExStyle |= 33554432;
				return createParams;
			}
		}

		/// <summary>
		/// Each pressed and hover setter below repaints only when the value actually changes, and
		/// only the rectangle of its own button, so repeated mouse events with the same result
		/// cause no redraw.
		/// </summary>
		protected bool MouseDownBtnAccount
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return mouseDownBtnAccount;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				if (mouseDownBtnAccount != value)
				{
					mouseDownBtnAccount = value;
					((Control)this).Invalidate(GetAccountButtonRect());
				}
			}
		}

		protected bool MouseDownBtnApps
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return mouseDownBtnApps;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				if (mouseDownBtnApps != value)
				{
					mouseDownBtnApps = value;
					((Control)this).Invalidate(GetAppsButtonRect());
				}
			}
		}

		protected bool MouseDownBtnMenu
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return mouseDownBtnMenu;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				if (mouseDownBtnMenu != value)
				{
					mouseDownBtnMenu = value;
					((Control)this).Invalidate(GetMenuButtonRect());
				}
			}
		}

		protected bool MouseDownBtnMessage
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return mouseDownBtnMessage;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				if (mouseDownBtnMessage != value)
				{
					mouseDownBtnMessage = value;
					((Control)this).Invalidate(GetMessageButtonRect());
				}
			}
		}

		protected bool MouseDownBtnStore
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return mouseDownBtnStore;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				if (mouseDownBtnStore != value)
				{
					mouseDownBtnStore = value;
					((Control)this).Invalidate(GetStoreButtonRect());
				}
			}
		}

		protected bool MouseHoverBtnAccount
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return mouseHoverBtnAccount;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				if (mouseHoverBtnAccount != value)
				{
					mouseHoverBtnAccount = value;
					((Control)this).Invalidate(GetAccountButtonRect());
				}
			}
		}

		protected bool MouseHoverBtnApps
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return mouseHoverBtnApps;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				if (mouseHoverBtnApps != value)
				{
					mouseHoverBtnApps = value;
					((Control)this).Invalidate(GetAppsButtonRect());
				}
			}
		}

		protected bool MouseHoverBtnMenu
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return mouseHoverBtnMenu;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				if (mouseHoverBtnMenu != value)
				{
					mouseHoverBtnMenu = value;
					((Control)this).Invalidate(GetMenuButtonRect());
				}
			}
		}

		protected bool MouseHoverBtnMessage
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return mouseHoverBtnMessage;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				if (mouseHoverBtnMessage != value)
				{
					mouseHoverBtnMessage = value;
					((Control)this).Invalidate(GetMessageButtonRect());
				}
			}
		}

		protected bool MouseHoverBtnStore
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return mouseHoverBtnStore;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				if (mouseHoverBtnStore != value)
				{
					mouseHoverBtnStore = value;
					((Control)this).Invalidate(GetStoreButtonRect());
				}
			}
		}

		/// <summary>
		/// The protected setter invalidates the right half of the form down to 80 pixels; with a
		/// Width of 800 that is the rectangle (400, 0, 400, 80).
		/// </summary>
		public int NewMessageCount
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return newMessageCount;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			protected set
			{
				if (newMessageCount != value)
				{
					newMessageCount = value;
					((Control)this).Invalidate(new Rectangle(((Control)this).Width / 2, 0, ((Control)this).Width / 2, 80));
				}
			}
		}

		/// <summary>
		/// The protected setter repaints the account button grown by 12 pixels on every side, so an
		/// 18 by 18 button becomes a 42 by 42 area and anything drawn just outside the button is
		/// refreshed too.
		/// </summary>
		public bool ShowAccountAlert
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return showAccountAlert;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			protected set
			{
				Rectangle accountButtonRect;
				if (showAccountAlert != value)
				{
					showAccountAlert = value;
					accountButtonRect = GetAccountButtonRect();
					accountButtonRect.Inflate(12, 12);
					((Control)this).Invalidate(accountButtonRect);
				}
			}
		}

		/// <summary>
		/// Same language test as CompanyFont: Font15Bold for those three languages, Font14Bold
		/// otherwise.
		/// </summary>
		protected override Font TitleFont
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				string language = AppSettings.languageCurrent;
				if (Operators.CompareString(language, FormSkinFrame.LANGUAGE_SVENSKA, false) == 0 || Operators.CompareString(language, FormSkinFrame.LANGUAGE_ENGLISH, false) == 0 || Operators.CompareString(language, FormSkinFrame.LANGUAGE_DESNA, false) == 0)
				{
					return CommonUtility.Fonts.Font15Bold;
				}
				return CommonUtility.Fonts.Font14Bold;
			}
		}

		/// <summary>
		/// Extra height that DrawTitle adds to the title rectangle: 6 for the three listed
		/// languages, 4 otherwise.
		/// </summary>
		private int TitleHeightOffset
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				string language = AppSettings.languageCurrent;
				if (Operators.CompareString(language, FormSkinFrame.LANGUAGE_SVENSKA, false) == 0 || Operators.CompareString(language, FormSkinFrame.LANGUAGE_ENGLISH, false) == 0 || Operators.CompareString(language, FormSkinFrame.LANGUAGE_DESNA, false) == 0)
				{
					return 6;
				}
				return 4;
			}
		}

		/// <summary>
		/// Only LANGUAGE_SVENSKA and LANGUAGE_ENGLISH get 2 pixels of extra per-character spacing;
		/// 0 makes DrawTitle draw the title in one call.
		/// </summary>
		private int TitleCharSpacing
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				if (Operators.CompareString(AppSettings.languageCurrent, FormSkinFrame.LANGUAGE_SVENSKA, false) == 0 || Operators.CompareString(AppSettings.languageCurrent, FormSkinFrame.LANGUAGE_ENGLISH, false) == 0)
				{
					return 2;
				}
				return 0;
			}
		}

		protected override Region WindowMovingRegion
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return movingRegion;
			}
		}

		protected override Brush WinHeaderBrush
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return headerBrush;
			}
		}

		protected override Brush WinTitleBrush
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return titleBrush;
			}
		}

		/// <summary>
		/// Runs once, before the class is first used; the brushes take their colors from SkinColors
		/// at that moment, so later changes to those colors don't reach them.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		static FormSkinFrameMain()
		{
			buttonSize = new Size(18, 18);
			headerBrush = new SolidBrush(SkinColors.HeaderBack);
			companyBrush = new SolidBrush(SkinColors.CompanyText);
			titleBrush = new SolidBrush(SkinColors.TitleText);
		}

		/// <summary>
		/// Draws a 10 by 10 badge image at the bottom-right of a button, pushed 5 pixels past its
		/// right edge: a button at (658, 14, 18, 18) gets the badge at (671, 22, 10, 10). The count
		/// text is drawn only for 1 to 9; zero, negatives and counts of 10 or more show the bare
		/// badge.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void DrawCountBadge(Graphics graphics, Rectangle buttonRect, Image badgeImage, int count)
		{
			Size size = new Size(10, 10);
			Rectangle rectangle = checked(new Rectangle(buttonRect.Right - size.Width + 5, buttonRect.Bottom - size.Height, size.Width, size.Height));
			graphics.DrawImage(badgeImage, rectangle);
			if (count <= 0 || count >= 10)
			{
				return;
			}
			// A new 6 point font is made on each call and disposed in finally, even if DrawString
			// throws.
			Font font = new Font("Verdana", 6f, FontStyle.Bold, GraphicsUnit.Point);
			try
			{
				graphics.DrawString(count.ToString(), font, Brushes.White, rectangle, CommonUtility.StrFormat.BothCentered);
			}
			finally
			{
				if (font != null)
				{
					font.Dispose();
				}
			}
		}

		/// <summary>
		/// Pressed takes priority over hover, and hover over normal, when each image is chosen.
		/// Close is always drawn; maximize and minimize are drawn only when their boxes are
		/// enabled, matching the empty rectangles their getters return otherwise.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void DrawButtons(Graphics graphics)
		{
			Image closeImage;
			if (MouseDownBtnClose)
			{
				closeImage = SkinImages.CloseDown;
			}
			else if (MouseHoverBtnClose)
			{
				closeImage = SkinImages.CloseHover;
			}
			else
			{
				closeImage = SkinImages.CloseNormal;
			}
			graphics.DrawImage(closeImage, GetCloseButtonRect());

			if (((Form)this).MaximizeBox)
			{
				// The maximize slot shows restore images while the window is maximized.
				bool maximized = ((Form)this).WindowState == FormWindowState.Maximized;
				Image maxImage = maximized ? SkinImages.RestoreNormal : SkinImages.MaximizeNormal;
				if (MouseDownBtnMax)
				{
					maxImage = maximized ? SkinImages.RestoreDown : SkinImages.MaximizeDown;
				}
				else if (MouseHoverBtnMax)
				{
					maxImage = maximized ? SkinImages.RestoreHover : SkinImages.MaximizeHover;
				}
				graphics.DrawImage(maxImage, GetMaxButtonRect());
			}

			if (((Form)this).MinimizeBox)
			{
				Image minImage;
				if (MouseDownBtnMin)
				{
					minImage = SkinImages.MinimizeDown;
				}
				else if (MouseHoverBtnMin)
				{
					minImage = SkinImages.MinimizeHover;
				}
				else
				{
					minImage = SkinImages.MinimizeNormal;
				}
				graphics.DrawImage(minImage, GetMinButtonRect());
			}

			Image menuImage;
			if (MouseDownBtnMenu)
			{
				menuImage = SkinImages.MenuDown;
			}
			else if (MouseHoverBtnMenu)
			{
				menuImage = SkinImages.MenuHover;
			}
			else
			{
				menuImage = SkinImages.MenuNormal;
			}
			// The menu button is skipped if the chosen skin image is null.
			if (menuImage != null)
			{
				graphics.DrawImage(menuImage, GetMenuButtonRect());
			}
		}

		/// <summary>
		/// Draws the company name at the top of the title rectangle, then the product title aligned
		/// to its bottom. The rectangle (52, 20, 248, 32) is moved up 3 and grown by
		/// TitleHeightOffset, giving (52, 17, 248, 38) for the three listed languages.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void DrawTitle(Graphics graphics)
		{
			Rectangle titleRect = GetTitleRect();
			titleRect.Y = checked(titleRect.Y - 3);
			titleRect.Height = checked(titleRect.Height + TitleHeightOffset);
			graphics.DrawString(CommonUtility.ProjectInfoManger.AppInfo.CompanyName, CompanyFont, companyBrush, titleRect);
			if (TitleTextFormat != null)
			{
				// This changes the shared TitleTextFormat object itself, so the far line alignment
				// stays for any later use of it.
				TitleTextFormat.LineAlignment = StringAlignment.Far;
			}
			string text = CommonUtility.ProjectInfoManger.AppInfo.GetProductNameTitle;
			// A null or empty product title leaves only the company name drawn.
			if (string.IsNullOrEmpty(text))
			{
				return;
			}
			int spacing = TitleCharSpacing;
			if (spacing == 0)
			{
				graphics.DrawString(text, TitleFont, WinTitleBrush, titleRect, TitleTextFormat);
				return;
			}
			// Measured with a 10000 pixel layout width so the text is taken as one unwrapped line.
			SizeF textSize = graphics.MeasureString(text, TitleFont, 10000, TitleTextFormat);
			// Each character gets an equal cell: the average character width plus the spacing,
			// truncated. A 120 pixel title of 10 characters with spacing 2 gives 14 pixel cells,
			// so character i starts at 52 + 14 * i.
			int charWidth = checked((int)Math.Round(Conversion.Fix(textSize.Width / text.Length + spacing)));
			int lastIndex = checked(text.Length - 1);
			for (int i = 0; i <= lastIndex; i = checked(i + 1))
			{
				graphics.DrawString(text.Substring(i, 1), TitleFont, WinTitleBrush, new Rectangle(checked(titleRect.Left + charWidth * i), titleRect.Top, charWidth, titleRect.Height), TitleTextFormat);
			}
		}

		/// <summary>
		/// Positions chain from right to left: Account from Message, Message from Store, Store from
		/// Apps, Apps from Menu and Menu from Width, so each call walks back to the current Width.
		/// With both boxes enabled and a Width of 800, X is 762 for close, 724 max, 686 min, 658
		/// menu, 620 apps, 582 store, 544 message and 506 account.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected Rectangle GetAccountButtonRect()
		{
			Rectangle result = GetMessageButtonRect();
			result.X = checked(result.X - (20 + buttonSize.Width));
			return result;
		}

		/// <summary>
		/// Apps uses buttonSpacing for its offset while Store, Message and Account use a literal
		/// 20, so changing buttonSpacing alters the Menu-to-Apps gap but leaves the Apps-Store,
		/// Store-Message and Message-Account steps at 38 pixels.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected Rectangle GetAppsButtonRect()
		{
			Rectangle menuButtonRect = GetMenuButtonRect();
			menuButtonRect.X = checked(menuButtonRect.X - (buttonSpacing + buttonSize.Width));
			return menuButtonRect;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override Rectangle GetCloseButtonRect()
		{
			return new Rectangle(checked(((Control)this).Width - buttonRightMargin - buttonSize.Width), buttonTop, buttonSize.Width, buttonSize.Height);
		}

		/// <summary>
		/// Returns Rectangle.Empty when there is no maximize box; Empty contains no point, so a hit
		/// test against it never succeeds.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override Rectangle GetMaxButtonRect()
		{
			if (!((Form)this).MaximizeBox)
			{
				return Rectangle.Empty;
			}
			return new Rectangle(checked(((Control)this).Width - buttonRightMargin - buttonSize.Width - buttonSpacing - buttonSize.Width), buttonTop, buttonSize.Width, buttonSize.Height);
		}

		/// <summary>
		/// Starts at the close slot and steps one button plus spacing to the left for each enabled
		/// box, then leaves a narrower 10 pixel gap: with both boxes enabled X is Width - 142, 10
		/// pixels left of the minimize button at Width - 114.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected Rectangle GetMenuButtonRect()
		{
			int num = checked(((Control)this).Width - buttonRightMargin - buttonSize.Width);
			if (((Form)this).MaximizeBox)
			{
				num = checked(num - (buttonSize.Width + buttonSpacing));
			}
			if (((Form)this).MinimizeBox)
			{
				num = checked(num - (buttonSize.Width + buttonSpacing));
			}
			int gap = 10;
			num = checked(num - (gap + buttonSize.Width));
			return new Rectangle(num, buttonTop, buttonSize.Width, buttonSize.Height);
		}

		/// <summary>
		/// Message sits 38 pixels (20 plus one button width) left of Store, the same offset
		/// Store takes from Apps.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected Rectangle GetMessageButtonRect()
		{
			Rectangle result = GetStoreButtonRect();
			result.X = checked(result.X - (20 + buttonSize.Width));
			return result;
		}

		/// <summary>
		/// Minimize takes the second slot left of close when there is a maximize box and the first
		/// slot otherwise; without a minimize box it returns Rectangle.Empty.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override Rectangle GetMinButtonRect()
		{
			if (!((Form)this).MinimizeBox)
			{
				return Rectangle.Empty;
			}
			if (((Form)this).MaximizeBox)
			{
				return new Rectangle(checked(((Control)this).Width - buttonRightMargin - buttonSize.Width - buttonSpacing * 2 - buttonSize.Width * 2), buttonTop, buttonSize.Width, buttonSize.Height);
			}
			return new Rectangle(checked(((Control)this).Width - buttonRightMargin - buttonSize.Width - buttonSpacing - buttonSize.Width), buttonTop, buttonSize.Width, buttonSize.Height);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected Rectangle GetStoreButtonRect()
		{
			Rectangle result = GetAppsButtonRect();
			result.X = checked(result.X - (20 + buttonSize.Width));
			return result;
		}

		/// <summary>
		/// Fixed position that doesn't depend on Width; DrawTitle adjusts a copy of it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override Rectangle GetTitleRect()
		{
			return new Rectangle(new Point(52, 20), new Size(248, 32));
		}

		/// <summary>
		/// Like the other four click hooks below, this does nothing here; OnMouseClick calls it
		/// when a click lands in the account button, and a derived form can override it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected virtual void OnAccountButtonClicked()
		{
		}

		/// <summary>
		/// Regaining activation always hides the mask, whatever AutoDisableMask is.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnActivated(EventArgs e)
		{
			base.OnActivated(e);
			ShowDisableMask(false, null);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected virtual void OnAppsButtonClicked()
		{
		}

		/// <summary>
		/// Shows the mask only for a visible form that can't take focus, such as a disabled one,
		/// and only when AutoDisableMask is set.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnDeactivate(EventArgs e)
		{
			base.OnDeactivate(e);
			if (((Control)this).Visible && !((Control)this).CanFocus && AutoDisableMask)
			{
				ShowDisableMask(true, null);
			}
		}

		/// <summary>
		/// Hides the mask once the form is enabled and can take focus again, pairing with
		/// OnDeactivate.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnEnabledChanged(EventArgs e)
		{
			base.OnEnabledChanged(e);
			if (((Control)this).Enabled && ((Control)this).CanFocus)
			{
				ShowDisableMask(false, null);
			}
		}

		/// <summary>
		/// Making this form the mask's owner keeps the mask above it; the FormClosed handler nulls
		/// the field so that ShowDisableMask stops touching a closed window.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			disableMask.Owner = this;
			disableMask.FormClosed += new FormClosedEventHandler(DisableMask_FormClosed);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected virtual void OnMenuButtonClicked()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected virtual void OnMessageButtonClicked()
		{
		}

		/// <summary>
		/// Routes a click by location alone, not by the pressed flags; the first rectangle that
		/// contains the point wins, in menu, apps, store, message, account order.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnMouseClick(MouseEventArgs e)
		{
			base.OnMouseClick(e);
			if (GetMenuButtonRect().Contains(e.Location))
			{
				OnMenuButtonClicked();
			}
			else if (GetAppsButtonRect().Contains(e.Location))
			{
				OnAppsButtonClicked();
			}
			else if (GetStoreButtonRect().Contains(e.Location))
			{
				OnStoreButtonClicked();
			}
			else if (GetMessageButtonRect().Contains(e.Location))
			{
				OnMessageButtonClicked();
			}
			else if (GetAccountButtonRect().Contains(e.Location))
			{
				OnAccountButtonClicked();
			}
		}

		/// <summary>
		/// The chain reads the close, maximize and minimize pressed flags after base.OnMouseDown
		/// has run; if any of them is set, or a custom button earlier in the chain was just set,
		/// every later flag becomes false, so at most one custom button is pressed.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			MouseDownBtnMenu = !MouseDownBtnClose && !MouseDownBtnMax && !MouseDownBtnMin && GetMenuButtonRect().Contains(e.Location);
			MouseDownBtnApps = !MouseDownBtnClose && !MouseDownBtnMax && !MouseDownBtnMin && !MouseDownBtnMenu && GetAppsButtonRect().Contains(e.Location);
			MouseDownBtnStore = !MouseDownBtnClose && !MouseDownBtnMax && !MouseDownBtnMin && !MouseDownBtnMenu && !MouseDownBtnApps && GetStoreButtonRect().Contains(e.Location);
			MouseDownBtnMessage = !MouseDownBtnClose && !MouseDownBtnMax && !MouseDownBtnMin && !MouseDownBtnMenu && !MouseDownBtnApps && !MouseDownBtnStore && GetMessageButtonRect().Contains(e.Location);
			MouseDownBtnAccount = !MouseDownBtnClose && !MouseDownBtnMax && !MouseDownBtnMin && !MouseDownBtnMenu && !MouseDownBtnApps && !MouseDownBtnStore && !MouseDownBtnMessage && GetAccountButtonRect().Contains(e.Location);
		}

		/// <summary>
		/// Clears all custom hover flags when the pointer leaves the form, because OnMouseMove no
		/// longer fires to clear them.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			MouseHoverBtnStore = false;
			MouseHoverBtnApps = false;
			MouseHoverBtnMenu = false;
			MouseHoverBtnMessage = false;
			MouseHoverBtnAccount = false;
		}

		/// <summary>
		/// Same exclusive chain as OnMouseDown, for hover flags; moving off a button sets its flag
		/// to false, which repaints it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			MouseHoverBtnMenu = !MouseHoverBtnClose && !MouseHoverBtnMax && !MouseHoverBtnMin && GetMenuButtonRect().Contains(e.Location);
			MouseHoverBtnApps = !MouseHoverBtnClose && !MouseHoverBtnMax && !MouseHoverBtnMin && !MouseHoverBtnMenu && GetAppsButtonRect().Contains(e.Location);
			MouseHoverBtnStore = !MouseHoverBtnClose && !MouseHoverBtnMax && !MouseHoverBtnMin && !MouseHoverBtnMenu && !MouseHoverBtnApps && GetStoreButtonRect().Contains(e.Location);
			MouseHoverBtnMessage = !MouseHoverBtnClose && !MouseHoverBtnMax && !MouseHoverBtnMin && !MouseHoverBtnMenu && !MouseHoverBtnApps && !MouseHoverBtnStore && GetMessageButtonRect().Contains(e.Location);
			MouseHoverBtnAccount = !MouseHoverBtnClose && !MouseHoverBtnMax && !MouseHoverBtnMin && !MouseHoverBtnMenu && !MouseHoverBtnApps && !MouseHoverBtnStore && !MouseHoverBtnMessage && GetAccountButtonRect().Contains(e.Location);
		}

		/// <summary>
		/// Clears every custom pressed flag; the click itself is handled in OnMouseClick.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			MouseDownBtnMessage = false;
			MouseDownBtnAccount = false;
			MouseDownBtnStore = false;
			MouseDownBtnApps = false;
			MouseDownBtnMenu = false;
		}

		/// <summary>
		/// Paints after base.OnPaint, in this order: a header band of HEADER_HEIGHT across the full
		/// width, the icon, the title, the buttons, and the header line last so that it sits on top
		/// of the band.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			e.Graphics.FillRectangle(WinHeaderBrush, 0, 0, ((Control)this).Width, FormSkinFrame.HEADER_HEIGHT);
			e.Graphics.DrawImage(FormSkinFrame.DefaultIconImg, GetIconRect());
			DrawTitle(e.Graphics);
			DrawButtons(e.Graphics);
			DrawHeaderLine(e.Graphics);
		}

		/// <summary>
		/// Draws a one-pixel line on the header's last row, from x 0 to Width - 1; the pen is
		/// disposed in finally.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void DrawHeaderLine(Graphics graphics)
		{
			Pen pen = new Pen(SkinColors.HeaderLine);
			try
			{
				int num = checked(FormSkinFrame.HEADER_HEIGHT - 1);
				graphics.DrawLine(pen, 0, num, checked(((Control)this).Width - 1), num);
			}
			finally
			{
				if (pen != null)
				{
					pen.Dispose();
				}
			}
		}

		/// <summary>
		/// When minimized, SetComposited(false) is called; in any other state a synchronous Refresh
		/// redraws the header at once, since its buttons are placed from Width.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			if (((Form)this).WindowState == FormWindowState.Minimized)
			{
				SetComposited(false);
			}
			else
			{
				((Control)this).Refresh();
			}
		}

		/// <summary>
		/// SetComposited(false) runs when the form is first shown, and only from then on does each
		/// visibility change call SetComposited with the opposite of Visible.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnShown(EventArgs e)
		{
			base.OnShown(e);
			SetComposited(false);
			((Control)this).VisibleChanged += new EventHandler(FormSkinFrameMain_VisibleChanged);
		}

		/// <summary>
		/// Rebuilds the drag region so that it follows the new Width.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnSizeChanged(EventArgs e)
		{
			base.OnSizeChanged(e);
			UpdateMovingRegion();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected virtual void OnStoreButtonClicked()
		{
		}

		/// <summary>
		/// Hiding the form hides the mask too; showing the form doesn't bring the mask back.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnVisibleChanged(EventArgs e)
		{
			base.OnVisibleChanged(e);
			if (!((Control)this).Visible && disableMask != null)
			{
				disableMask.Visible = false;
			}
		}

		/// <summary>
		/// Does nothing once the mask is null, disposing or disposed. Otherwise it first copies
		/// this form's Bounds to the mask on both paths, so the mask covers the form exactly;
		/// hiding stops there. Showing sets the owner to subOwner when one is given, otherwise to
		/// this form, before calling Show.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void ShowDisableMask(bool show, Form subOwner = null)
		{
			if (disableMask == null || disableMask.Disposing || disableMask.IsDisposed)
			{
				return;
			}
			disableMask.Bounds = ((Control)this).Bounds;
			if (!show)
			{
				disableMask.Visible = false;
				return;
			}
			Form owner;
			if (subOwner != null)
			{
				owner = subOwner;
			}
			else
			{
				owner = this;
			}
			disableMask.Owner = owner;
			disableMask.Show();
		}

		/// <summary>
		/// Disposes the previous region before replacing it. The two header-height rectangles
		/// together span x 0 to the larger of 868 and Width. A 260 by 18 strip at y 14 that ends
		/// one pixel short of the right edge is then cut out; for a Width of 800 it spans x 539 to
		/// 798.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void UpdateMovingRegion()
		{
			if (movingRegion != null)
			{
				movingRegion.Dispose();
			}
			int movingWidth = 868;
			movingRegion = new Region(new Rectangle(0, 0, movingWidth, FormSkinFrame.HEADER_HEIGHT));
			if (((Control)this).Width > movingWidth)
			{
				movingRegion.Union(new Rectangle(movingWidth, 0, checked(((Control)this).Width - movingWidth), FormSkinFrame.HEADER_HEIGHT));
			}
			int excludedWidth = 260;
			movingRegion.Exclude(new Rectangle(checked(((Control)this).Width - 1 - excludedWidth), 14, excludedWidth, buttonSize.Height));
		}

		/// <summary>
		/// Dropping the reference makes every later ShowDisableMask and OnVisibleChanged call skip
		/// the mask.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void DisableMask_FormClosed(object sender, FormClosedEventArgs e)
		{
			disableMask = null;
		}

		/// <summary>
		/// Attached in OnShown; calls SetComposited(true) while the form is hidden and
		/// SetComposited(false) while it is visible.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void FormSkinFrameMain_VisibleChanged(object sender, EventArgs e)
		{
			SetComposited(!((Control)this).Visible);
		}
	}
}
