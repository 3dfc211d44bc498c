/*
 * Sets up the trim dialog and turns the ranges marked on the progress bar into the clip list
 * stored on the convert task. On load, the player controls are wired to the player, a background
 * wait for the player is started, and its result is handled back on the UI thread. AddTrimRange
 * places a new range in the first gap that is wide enough, and ResetTrim removes all ranges.
 * TrimRangesToClips either keeps each range as a clip or treats the ranges as cuts and keeps the
 * pieces between them, then writes the result to ConvertTask.
 */
namespace VideoConverter
{
    using AssemConverter.Media.FFMpeg;
    using Framework.Extension;
    using System;
    using System.IO;
    using System.Linq;
    using System.Runtime.CompilerServices;
    using System.Threading.Tasks;
    using System.Windows.Forms;
    using VideoConverter.Controls;
    using VideoConverter.Player;

    public partial class FormTrim : FormSkinFramePop
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InitForm()
        {
            // The window title is just the input file name, or empty when no task is bound.
            this.Text = (this.ConvertTask != null) ? Path.GetFileName(this.ConvertTask.Task.in_file) : string.Empty;
            this.btnPlay.TooltipText = "播放(P)";
            this.btnPlay.TooltipTextChecked = "暂停(P)";
            this.ToolTip1.SetToolTip(this.btnPre, "开始");
            this.ToolTip1.SetToolTip(this.btnNext, "结束");
            ((ImageCheckBox)this.btnPlayerVolume).TooltipText = "音量";
            this.btnOK.TextStr = "确 定(&T)";
            this.btnCancel.TextStr = "取 消(&C)";
            this.btnTrimAddTrim.TooltipText = "增加媒体文件";
            // The three section labels get the shared HtmlGrayEnd suffix.
            this.lbTrimStart.Text = "起始剪切" + HtmlGrayEnd;
            this.lbTrimStop.Text = "终止剪切" + HtmlGrayEnd;
            this.lbTrimPreferences.Text = "剪切偏好" + HtmlGrayEnd;
            this.btnReset.TooltipText = "重置";
            // Clearing the combo box first keeps the two preference entries from being added twice
            // if this runs again.
            this.cmbTrimPreferences.ComboBox.Items.Clear();
            this.cmbTrimPreferences.ComboBox.Items.AddRange(new string[] { "剪切片段首尾两端：比例+保留", "剪切片段中间部分：比例+删除" });
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (!this.DesignMode)
            {
                // The controller ties the play, previous, next, progress, total-time and volume
                // controls to picPlayer, and Initialize is called only after all of them are
                // assigned.
                PlayerBoxExtensions.PlayerController controller = new PlayerBoxExtensions.PlayerController(this.picPlayer)
                {
                    btnVideoPlay = this.btnPlay,
                    btnPrevious = this.btnPre,
                    btnNext = this.btnNext,
                    tbVideoProgressBar = this.tbProgressBar,
                    lbTotalTime = this.lbTotalTime,
                    btnPlayerVolume = this.btnPlayerVolume
                };
                controller.Initialize();
                this.picPlayer.BindTask(this.ConvertTask, false);
            }
            // WaitPlayerReady runs off the UI thread, and OnVideoOpened gets its result on the
            // form's synchronization context, so it can update controls directly.
            Task.Factory.StartNew<bool>(new Func<bool>(this.WaitPlayerReady)).ContinueWith(new Action<Task<bool>>(this.OnVideoOpened), TaskScheduler.FromCurrentSynchronizationContext());
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            // Passes true, the same value the play toggle sends when it becomes checked.
            this.picPlayer.UpdatePlayState(true);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void TrimRangesToClips()
        {
            if (this.tbProgressBar.ClipRanges.Count <= 0)
            {
                // With no ranges, the clip list is set to null rather than left empty.
                this.GetCurVideoFileInfo().clip_time_list = null;
            }
            else if (this.isTrimKeep)
            {
                if (this.ClipRT == null)
                {
                    // The delegate is cached in a field so later calls reuse it.
                    this.ClipRT = RangeToClipTime;
                }
                // Keep mode: each marked range becomes one clip, in list order.
                this.GetCurVideoFileInfo().clip_time_list = this.tbProgressBar.ClipRanges.Select(this.ClipRT).ToList<ClipTime>();
            }
            else
            {
                if (this.ClipTRT == null)
                {
                    this.ClipTRT = AddCutToSegments;
                }
                // Delete mode: the fold starts from one open segment at 0, and AddCutToSegments
                // folds each range into the segment list.
                ClipTime[] seed = new ClipTime[] { new ClipTime { start_time = 0L } };
                ClipTime[] clips = this.tbProgressBar.ClipRanges.Aggregate(seed, this.ClipTRT);
                if (clips.Length != 0)
                {
                    // The last element holds only a start, for the open tail after the final cut.
                    // With a duration of 100 and lastStart 70, it becomes a clip from 70 lasting
                    // 30. If lastStart is at or past the end, the tail is dropped.
                    long lastStart = clips.Last<ClipTime>().start_time;
                    long duration = this.GetCurVideoFileInfo().duration;
                    if (lastStart < duration)
                    {
                        clips = clips.SkipLast<ClipTime>(1).EndWith<ClipTime>(new ClipTime[] { new ClipTime { start_time = lastStart, clip_duration = duration - lastStart } }).ToArray<ClipTime>();
                    }
                    else
                    {
                        clips = clips.SkipLast<ClipTime>(1).ToArray<ClipTime>();
                    }
                }
                this.GetCurVideoFileInfo().clip_time_list = clips.ToList<ClipTime>();
            }
            // The mode is saved together with the clips so the task knows how to read them.
            this.ConvertTask.IsTrimKeep = this.isTrimKeep;
            this.ConvertTask.SetTask(this.GetCurVideoFileInfo());
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ResizePlayBounds()
        {
            this.picPlayer.ResizablePb2Rectangle(this.GetCurVideoFileInfo());
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddTrimRange(object sender, EventArgs e)
        {
            long position = this.tbProgressBar.Value;
            long maxValue = this.tbProgressBar.MaxValue;
            // The length excludes HalfRoundWidth. minLength equals ten slider pixels and
            // defaultLength is one sixth of the length. With a length of 600 and a slider 300
            // pixels wide, they are 20 and 100.
            long length = this.tbProgressBar.MaxValue - this.tbProgressBar.HalfRoundWidth;
            long minLength = (long)Math.Round((double)(10L * length) / this.tbProgressBar.SliderRectangle.Width);
            long defaultLength = (long)Math.Round(length / 6d);
            bool found = false;
            long left = 0L;
            long right = 0L;
            while (!found)
            {
                // FirstOrDefault returns 0 when nothing matches, so 0 means "no such range" in
                // both searches.
                long rangeEnd = (this.tbProgressBar.ClipRanges.Count > 0) ? this.tbProgressBar.ClipRanges.Select(a => a.Right).FirstOrDefault<long>(v => v >= position) : 0L;
                long nextStart = (this.tbProgressBar.ClipRanges.Count > 0) ? this.tbProgressBar.ClipRanges.Select(a => a.Left).FirstOrDefault<long>(v => v > position) : 0L;
                // If the first Right at or after position lies past the next Left, position is in
                // a gap and the range starts there. If there are no ranges ahead, it also starts
                // there. Otherwise it starts just after the range that holds position. Example:
                // position 50 with a range 80–200 gives left 50 and right min(150, 79) = 79.
                if (((rangeEnd > nextStart) && (nextStart != 0L)) || ((rangeEnd == 0L) && (nextStart == 0L)))
                {
                    left = position;
                }
                else
                {
                    left = rangeEnd + 1L;
                }
                right = Math.Min(left + defaultLength, ((nextStart == 0L) ? maxValue : nextStart) - 1L);
                // The new range must be wider than minLength. If the gap is too narrow, the search
                // moves on to the next range start, and when none is left, nothing is added.
                if ((right - left) > minLength)
                {
                    found = true;
                }
                else if (nextStart == 0L)
                {
                    break;
                }
                else
                {
                    position = nextStart;
                }
            }
            if (found)
            {
                this.tbProgressBar.ClipRanges.Add(new ClipRange { Left = left, Right = right, Selected = true });
            }
            // The start and stop spinners are enabled only while at least one range exists.
            if (this.tbProgressBar.ClipRanges.Count > 0)
            {
                this.EnableUpDown(this.UpDownTrimStart, true);
                this.EnableUpDown(this.UpDownTrimStop, true);
            }
            else
            {
                this.EnableUpDown(this.UpDownTrimStart, false);
                this.EnableUpDown(this.UpDownTrimStop, false);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ResetTrim(object sender, EventArgs e)
        {
            this.tbProgressBar.ClipRanges.Clear();
            // Along with clearing the ranges, the player bounds are refit to the current file.
            this.ResizePlayBounds();
            this.EnableUpDown(this.UpDownTrimStart, false);
            this.EnableUpDown(this.UpDownTrimStop, false);
            this.UpDownTrimStart.Value = 0L;
            this.UpDownTrimStop.Value = 0L;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void VideoPlayProgressCall(object sender, EventArgs e)
        {
            ImageCheckBox box = sender as ImageCheckBox;
            if (box == null)
            {
                return;
            }
            VideoPlayClass class2 = this.picPlayer.VPCls;
            if (class2 == null)
            {
                return;
            }
            // The progress handler is attached before playback starts and removed only after it
            // stops. Removing a new delegate instance works because delegate equality compares
            // target and method.
            if (box.Checked)
            {
                box.Tag = -2;
                class2.VideoPlayProgressEvent += new VideoProgressEventHandler(this.picPlayer_onProgressChanged);
                this.picPlayer.UpdatePlayState(true);
            }
            else
            {
                this.picPlayer.UpdatePlayState(false);
                class2.VideoPlayProgressEvent -= new VideoProgressEventHandler(this.picPlayer_onProgressChanged);
                box.Tag = -2;
            }
        }
    }
}
