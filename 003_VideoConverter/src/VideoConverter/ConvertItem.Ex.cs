/*
 * Drives the visual side of one conversion row: it styles the child controls with colors and
 * button images, lays them out left to right, fills in localized captions, and refreshes the
 * progress bar and status labels from the bound TaskItem_. InitializeAppearance sets the look
 * once. ApplyLanguage writes the texts and then calls ArrangeLayout so positions follow the new
 * captions. UpdateProgressDisplay reads the task item afresh on each call, and Updates hands work
 * to a separate thread.
 */
using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows.Forms;

namespace VideoConverter
{
	public partial class ConvertItem : UserControl
	{
		/// <summary>
		/// Copies the task's progress into the bar, then refreshes the state, percent and time
		/// labels, but only while the task is Waiting, Converting or ConvertSuspend.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void UpdateProgressDisplay()
		{
			TaskItem taskItem = this.TaskItem_;
			TaskItem.TaskState state = this.TaskItem_.ConvertState;
			ucProgressBar ucProgressBar = this.progressbar;
			int value;
			if (taskItem != null)
			{
				value = checked((int)RoundValue(taskItem.Progress));
			}
			else
			{
				value = 0;
			}
			ucProgressBar.Value = value;
			TimeSpan elapsedTime = taskItem.ElapsedTime;
			TimeSpan remainingTime = taskItem.RemainingTime;
			// In any other state the method stops here, so the bar is updated but the three labels
			// keep their last text.
			if (this.TaskItem_.ConvertState != TaskItem.TaskState.Waiting
				&& this.TaskItem_.ConvertState != TaskItem.TaskState.Converting
				&& this.TaskItem_.ConvertState != TaskItem.TaskState.ConvertSuspend)
			{
				return;
			}
			// Waiting gets its own state text, while Converting and ConvertSuspend share one.
			object stateText = (this.TaskItem_.ConvertState == TaskItem.TaskState.Waiting) ? GetString(3740) : GetString(3716);
			SetLabelText(this.lbstate, GetLocalizedText(stateText, ""));
			int progressbarValue = checked((int)this.progressbar.Value);
			int minValue = this.progressbar.MinValue;
			int maxValue = checked((int)this.progressbar.MaxValue);
			// The percent is read back from the bar's own range rather than from the task, e.g.
			// value 45, MinValue 0 and MaxValue 100 give (45 - 0) / (100 - 0) * 100 = 45.
			SetLabelText(this.lbpercent, ConcatStrings(GetString(3758), ConvertDoubleToString(checked((double)(progressbarValue - minValue) / (double)(maxValue - minValue)) * 100.0)));
			// Fills eight slots: an elapsed caption with hours, minutes and seconds, then a
			// remaining caption with the same three parts. Hours come from rounded TotalHours, so
			// spans over a day are not wrapped.
			string text = (string)FormatString(GetString(3764), checked(new object[]
			{
				GetLocalizedText(GetString(3874), GetString(3900)),
				(int)RoundValue(elapsedTime.TotalHours),
				elapsedTime.Minutes,
				elapsedTime.Seconds,
				GetLocalizedText(GetString(3154), GetString(3928)),
				(int)RoundValue(remainingTime.TotalHours),
				remainingTime.Minutes,
				remainingTime.Seconds
			}));
			SetLabelText(this.lbremainingTime, text);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeAppearance()
		{
			SetControlFont(this, GetFont8());
			SetBackColor(this, ParseHtmlColor(GetString(3960)));
			SetBackColor(this.pnlEdit, ParseHtmlColor(GetString(3978)));
			SetSize(this.btnPlay, new Size(49, 50));
			// Centers the play button over the part of the thumbnail panel above the edit strip,
			// e.g. a 120 by 100 thumbnail with a 30-high strip and a 49 by 50 button gives x =
			// (120 - 49) / 2 and y = (100 - 30 - 50) / 2 = 10.
			SetLocation(this.btnPlay, checked(new Point((int)RoundValue((GetWidth(this.pnlThumb) - GetWidth(this.btnPlay)) / 2.0), (int)RoundValue((GetHeight(this.pnlThumb) - GetHeight(this.pnlEdit) - GetHeight(this.btnPlay)) / 2.0))));

			btnPlay.ImageNormal = (Image)GetSharedState();
			btnPlay.ImageHover = (Image)GetSharedConfig();
			btnPlay.ImageDown = (Image)GetSharedCache();
			// Reparenting the button onto the thumbnail picture makes it draw on top of that
			// image.
			SetParentControl(btnPlay, imgThumb);

			btnTrim.ImageNormal = (Image)GetSharedOptions();
			btnTrim.ImageHover = (Image)GetSharedSession();
			btnTrim.ImageDown = (Image)GetSharedContext();

			btnCrop.ImageNormal = (Image)GetSharedRegistry();
			btnCrop.ImageHover = (Image)GetSharedCatalog();
			btnCrop.ImageDown = (Image)GetSharedResources();

			btnEffect.ImageNormal = (Image)GetSharedLocale();
			btnEffect.ImageHover = (Image)GetSharedFormats();
			btnEffect.ImageDown = (Image)GetSharedPresets();

			SetBorderStyle(pnlSrcInfo, BorderStyle.None);
			SetBorderStyle(pnlDestInfo, BorderStyle.None);

			btnRemove.ImageNormal = (Image)GetSharedProfiles();
			btnRemove.ImageHover = (Image)GetSharedDevices();
			btnRemove.ImageDown = (Image)GetSharedPaths();

			SetPictureImage(imgSuccess, GetAppState());
			SetPictureImage(imgGo, GetAppInfo());

			progressbar.ProgressBackImage = (Bitmap)GetAppSetting();
			progressbar.ForeImage = (Bitmap)GetAppOption();

			// Both combo boxes share the same palette; the subtitle box also gets padding and has
			// no hover image.
			SetComboNormalBorderColor(cmbAudio, ColorFromRgb(55, 51, 52));
			SetBackColor(cmbAudio, ColorFromRgb(63, 58, 59));
			SetComboNormalBackColor(cmbAudio, ColorFromRgb(63, 58, 59));
			SetComboNormalForeColor(cmbAudio, GetWhite());
			SetComboNormalBackColorDropDown(cmbAudio, ColorFromRgb(47, 43, 44));
			SetComboNormalBorderColorDropDown(cmbAudio, ColorFromRgb(55, 51, 52));
			SetComboHoverBackColor(cmbAudio, ColorFromRgb(70, 66, 67));
			SetComboHoverBackColorDropDown(cmbAudio, ColorFromRgb(53, 51, 51));
			SetComboDownBackColorDropDown(cmbAudio, ColorFromRgb(53, 51, 51));
			SetComboNormalForeColorDropDown(cmbAudio, GetWhite());
			SetComboHoverForeColor(cmbAudio, GetWhite());
			SetComboHoverForeColorDropDown(cmbAudio, ColorFromRgb(219, 106, 74));
			SetComboNormalImage(cmbAudio, GetAppValue());
			SetComboHoverImage(cmbAudio, GetSharedEnvironment());
			SetComboArrowImage(cmbAudio, GetSharedTemplates());

			SetPadding(cmbSubtitle, new Padding(2, 0, 2, 0));
			SetComboNormalBorderColor(cmbSubtitle, ColorFromRgb(55, 51, 52));
			SetBackColor(cmbSubtitle, ColorFromRgb(63, 58, 59));
			SetComboNormalBackColor(cmbSubtitle, ColorFromRgb(63, 58, 59));
			SetComboNormalForeColor(cmbSubtitle, GetWhite());
			SetComboNormalBackColorDropDown(cmbSubtitle, ColorFromRgb(47, 43, 44));
			SetComboNormalBorderColorDropDown(cmbSubtitle, ColorFromRgb(55, 51, 52));
			SetComboHoverBackColor(cmbSubtitle, ColorFromRgb(70, 66, 67));
			SetComboHoverBackColorDropDown(cmbSubtitle, ColorFromRgb(53, 51, 51));
			SetComboDownBackColorDropDown(cmbSubtitle, ColorFromRgb(53, 51, 51));
			SetComboNormalForeColorDropDown(cmbSubtitle, GetWhite());
			SetComboHoverForeColor(cmbSubtitle, GetWhite());
			SetComboHoverForeColorDropDown(cmbSubtitle, ColorFromRgb(219, 106, 74));
			SetComboNormalImage(cmbSubtitle, GetAppDefault());
			SetComboArrowImage(cmbSubtitle, GetSharedTemplates());
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ApplyLanguage()
		{
			// Shows only the file name part of the task's full path.
			SetLabelText(lbFileName, GetFileNameOnly(GetFullName(TaskItem_.FileInfo)));
			SetButtonText(btnSize, GetLocalizedText(GetString(3996), GetString(3240)));
			SetButtonText(btnConvert, GetLocalizedText(GetString(4008), GetString(2178)));
			SetToolTipText(ToolTip1, btnTrim, GetLocalizedText(GetString(4026), GetString(4038)));
			SetToolTipText(ToolTip1, btnCrop, GetLocalizedText(GetString(4050), GetString(4062)));
			SetToolTipText(ToolTip1, btnEffect, GetLocalizedText(GetString(4074), GetString(4090)));
			// Runs after the captions change so the layout is recalculated with the new texts in
			// place.
			ArrangeLayout();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ArrangeLayout()
		{
			// Each position below reads positions set on earlier lines, so the order of these
			// calls matters.
			SuspendControlLayout(this);
			int spacing = 15;
			Size size = GetClientSize(this);
			int width = size.Width;
			SetLeft(pnlThumb, 10);
			SetLeft(pnlSrcInfo, checked(GetRight(pnlThumb) + spacing));
			SetLeft(lbFileName, GetLeft(pnlSrcInfo));
			// imgGo sits midway between the source panel's right edge and the destination panel's
			// left edge, e.g. 300 and 400 give 350. pnlDestInfo's own position is read here but
			// never set.
			SetLeft(imgGo, checked((int)RoundValue((GetRight(pnlSrcInfo) + GetLeft(pnlDestInfo)) / 2.0)));
			SetLeft(progressbar, checked(GetLeft(pnlSrcInfo) - 5));
			SetLeft(lbpercent, checked(GetRight(progressbar) + 2));
			SetTop(lbpercent, GetTop(progressbar));
			SetLeft(lbremainingTime, GetLeft(pnlDestInfo));
			// Right-aligns the convert button with a 5-pixel margin, e.g. client width 600 and
			// button width 80 give 515.
			SetLeft(btnConvert, checked(width - 5 - GetWidth(btnConvert)));
			// The state label starts a third of the way into the convert button, e.g. 515 + 80 / 3
			// rounds to about 542.
			SetLeft(lbstate, checked((int)RoundValue(GetLeft(btnConvert) + GetWidth(btnConvert) / 3.0)));
			SetLeft(imgSuccess, checked(GetLeft(lbstate) + 5));
			ResumeLayoutPass(this);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Updates()
		{
			// Returns at once; gu runs on the new thread.
			StartThread(new Thread(new ThreadStart(gu)));
		}
	}
}
