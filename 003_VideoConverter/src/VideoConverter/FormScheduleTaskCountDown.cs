/*
 * Shows a countdown dialog and, when it ends by itself or through OK, runs the after-conversion
 * action. The timer starts only once the form is shown, and each one-second tick (interval set in
 * InitializeComponent) advances TIckCount and redraws the remaining seconds through ReSetUI. Every
 * close path sets isDoCloseInTimer before DoClose, and OnClosed reads that flag to decide whether
 * to act. The label text and icon follow the FinishTask property, but the window title and the
 * action taken follow AppSettings.ConvertFinishTask.
 */
using AppCore;
using System;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CommonUtility;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Utils;
using Utils.WinAPI;

namespace VideoConverter
{
	public partial class FormScheduleTaskCountDown : FormSkinFramePop
	{
		/// <summary>
		/// Countdown length in ticks, fixed at 30 by the constructor; with the 1000 ms interval
		/// that is 30 seconds.
		/// </summary>
		private readonly int MAXVALUE;
		private int TIckCount = 0;
		/// <summary>
		/// True only when closing should trigger the action in OnClosed; the timer end and OK set
		/// it, Cancel and the close button clear it.
		/// </summary>
		private bool isDoCloseInTimer = false;
		private AppSettings.FinishTask _FinishTask;
		public AppSettings.FinishTask FinishTask
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
            get
			{
				return _FinishTask;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
            set
			{
				_FinishTask = value;
			}
		}

		/// <summary>Counts down MAXVALUE seconds, then runs the chosen after-conversion task.</summary>
		public FormScheduleTaskCountDown(AppSettings.FinishTask finishTask)
		{
			MAXVALUE = 30;
			InitializeComponent();
			FinishTask = finishTask;
			SetForColor();
			SetStateText();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void SetForColor()
		{
			this.Font = CommonUtility.Fonts.Font14;
			this.lbDesc.Font = CommonUtility.Fonts.Font18;
			this.lbDesc.BorderStyle = BorderStyle.None;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void SetStateText()
		{
			string Caption = "";

			// Values 1 to 4 match the cases in OnClosed; any other value leaves Caption empty, so
			// the title is just the prefix.
			if (AppSettings.ConvertFinishTask == 4)
			{
				Caption = CommonUtility.LangHelper.GetLang("GlobalForm:FormScheduleTaskCountDown.Interface.I6", "任务完成提醒窗口");
			}
			else if (AppSettings.ConvertFinishTask == 1)
			{
				Caption = CommonUtility.LangHelper.GetLang("GlobalForm:FormScheduleTaskCountDown.Interface.I7", "转换完成，提醒窗口( 计划任务:关机 )");
			}
			else if (AppSettings.ConvertFinishTask == 3)
			{
				Caption = CommonUtility.LangHelper.GetLang("GlobalForm:FormScheduleTaskCountDown.Interface.I8", "转换完成，提醒窗口( 计划任务:睡眠 )");
			}
			else if (AppSettings.ConvertFinishTask == 2)
			{
                Caption = CommonUtility.LangHelper.GetLang("GlobalForm:FormScheduleTaskCountDown.Interface.I9", "转换完成，提醒窗口( 计划任务:锁定 )");
			}
			this.Text = ( CommonUtility.LangHelper.GetLang("GlobalForm:FormScheduleTaskCountDown.Interface.C2", @"\真见多\(转换完成，提醒窗口( 计划任务:锁定 )宽\") ) + Caption;
			this.btnOK.TextStr = CommonUtility.LangHelper.GetLang("GlobalForm:FormScheduleTaskCountDown.Interface.B1", "确定");
			this.btnCancel.TextStr = CommonUtility.LangHelper.GetLang("GlobalForm:FormScheduleTaskCountDown.Interface.B2", "取消");
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnCloseButtonClicked()
		{
			// Clears the flag and stops the timer first, so a tick during closing cannot close
			// again with the flag set.
			isDoCloseInTimer = false;
			Timer1.Stop();
			this.DoClose();
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			// Runs with TIckCount still 0, so the first display shows the full 30 seconds.
			ReSetUI();
        }
		[MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnShown(EventArgs e)
		{
			base.OnShown(e);
			this.Timer1.Start();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void Timer1_Tick(object sender, EventArgs e)
		{
			TIckCount = checked(TIckCount + 1);
			// At ticks 1 to 29 only the display refreshes; tick 30 ends the countdown.
			if (TIckCount < MAXVALUE)
			{
				this.ReSetUI();
				return;
			}
			isDoCloseInTimer = true;
			this.Timer1.Stop();
			this.DoClose();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void btnOK_Click(object sender, EventArgs e)
		{
			// Leaves the timer running, unlike Cancel, and closes with the action enabled.
			isDoCloseInTimer = true;
			this.DoClose();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void btnCancel_Click(object sender, EventArgs e)
		{
			isDoCloseInTimer = false;
			this.Timer1.Stop();
			this.DoClose();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void ReSetUI()
		{
			string Caption;
			string Tick;
			int i;
			int iStart;
			switch (this.FinishTask)
			{
				case AppSettings.FinishTask.Shutdown:
					Caption = CommonUtility.LangHelper.GetLang("GlobalForm:FormScheduleTaskCountDown.Interface.I2", "计算机将会关机");
					this.imgicon.Image = Resources.ScheduleShutdown;
					break;
				case AppSettings.FinishTask.Sleep:
					Caption = CommonUtility.LangHelper.GetLang("GlobalForm:FormScheduleTaskCountDown.Interface.I3", "计算机将会睡眠");
					this.imgicon.Image = Resources.ScheduleSleep;
					break;
				case AppSettings.FinishTask.Lock:
					Caption = CommonUtility.LangHelper.GetLang("GlobalForm:FormScheduleTaskCountDown.Interface.I4", "计算机将会锁定");
					this.imgicon.Image = Resources.ScheduleLock;
					break;
				case AppSettings.FinishTask.None:
					Caption = CommonUtility.LangHelper.GetLang("GlobalForm:FormScheduleTaskCountDown.Interface.I1", "任务将执行完成");
					this.imgicon.Image = Resources.ScheduleDone;
					break;
				default:
					Caption = "";
					this.imgicon.Image = null;
					break;
			}

			// Undefined FinishTask values reach here with an empty caption and blank the label.
			if (string.IsNullOrEmpty(Caption))
			{
				this.lbDesc.Text = "";
				return;
			}

			// Without a "{0}" placeholder the label keeps its previous text and no number is
			// shown.
			iStart = Caption.IndexOf("{0}");
			if (iStart == -1)
			{
				return;
			}
			// Remaining seconds, e.g. TIckCount 5 gives "25"; the selection then covers its 2
			// characters, starting where "{0}" stood.
			i = checked(MAXVALUE - TIckCount);
			Tick = i.ToString();
			this.lbDesc.Text = string.Format(Caption, Tick);
			this.lbDesc.Select(iStart, Tick.Length);

			this.lbDesc.SelectionColor = Color.Red;

			this.lbDesc.SelectionFont = (CommonUtility.Fonts.Font30);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnClosed(EventArgs e)
		{
			base.OnClosed(e);
			// Closing by Cancel or the close button leaves the flag false, so nothing runs.
			if (!isDoCloseInTimer)
			{
				return;
			}
			switch (AppSettings.ConvertFinishTask)
			{
				// Shutdown also exits the application; lock and sleep leave it running, and 4 only
				// exits.
				case 1:
					SystemOperation.Shutdown();
					FormMain.ExitApp();
					break;
				case 2:
					SystemOperation.Lock();
					break;
				case 3:
					SystemOperation.Sleep();
					break;
				case 4:
					FormMain.ExitApp();
					break;
			}
		}
	}
}
