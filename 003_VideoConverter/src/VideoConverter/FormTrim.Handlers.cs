/*
 * Handles a trim dialog where the user marks video time ranges to keep or delete on a progress
 * bar, with a player for preview. ShowTask loads the task's clips into the bar, turning them into
 * the gaps between them in delete mode. During playback, the progress handler may seek the player
 * to the next range boundary. Closing with OK turns the bar's ranges back into clips through
 * TrimRangesToClips; any other close asks for confirmation first.
 */
using AssemConverter.Media.FFMpeg;
using Framework;
using Framework.Extension;
using Framework.SystemEx;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace VideoConverter
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;

    public partial class FormTrim : FormSkinFramePop
    {
        private void ShowTask()
        {
            // Set before the ranges change so the bar's ValueMin and NowValue events raised by
            // this reload don't write back into ClipRangeLow and ClipRangeHigh; the finally block
            // clears it, even on the early return.
            suppressWriteBack = true;
            try
            {
                // Index 0 is keep mode and 1 is delete mode, the same mapping
                // cmbTrimPreferences_SelectionChangeCommitted uses.
                cmbTrimPreferences.ComboBox.SelectedIndex = ConvertTask.IsTrimKeep ? 0 : 1;
                var task = ConvertTask.Task;
                tbProgressBar.ClipRanges.Clear();
                if (task is null || !task.clip_time_list.Any())
                    return;

                if (ConvertTask.IsTrimKeep)
                    tbProgressBar.ClipRanges.AddRange(task.clip_time_list.Select(ClipTimeToRange));
                else
                {
                    //反向剪切片段
                    var c = new ClipRange[] { new ClipRange() { Left = tbProgressBar.ClipRangeLow } };
                    // The seed is a single open gap starting at ClipRangeLow, which the first clip
                    // closes.
                    var list = task.clip_time_list;
                    // This turns the clips into the gaps between them. Each clip closes the open
                    // gap at its Left and opens a new one at its Right. For example, with low 0
                    // and clips [10,20] and [30,40], the result is [0,10], [20,30] and an open gap at 40.
                    var ans = list.Aggregate(c, AddSegmentToRanges);

                    if (ans.Length != 0)
                    {
                        // The trailing open gap starts at the last clip's Right. It is
                        // stretched to MaxValue, or dropped when it already reaches the end. With
                        // max 100 the example above ends with [40,100].
                        var last = ans.Last().Left;
                        var high = tbProgressBar.MaxValue;
                        if (last >= high)
                            ans = ans.SkipLast(1).ToArray();
                        else
                            ans = ans.SkipLast(1).EndWith(new ClipRange { Left = last, Right = high }).ToArray();
                    }
                    tbProgressBar.ClipRanges.AddRange(ans);
                }
            }
            finally
            {
                suppressWriteBack = false;
            }
        }

        private void picPlayer_onProgressChanged(Progress_EventData e, EventArgs eventArgs)
        {
            VideoPlayClass player = (VideoPlayClass)picPlayer.Player;
            if (player == null)
                return;

            if (e.currentTime == 0d || e.duration == 0d)
                return;

            TimeSpan time = TimeSpan.FromSeconds(e.currentTime);
            long new_ts = (long)Math.Floor(time.TotalMilliseconds);
            // Builds a sorted array of 0, each range's Left and Right, and the current time in
            // milliseconds; ranges [10000,20000] and [30000,40000] at 25000 give
            // [0,10000,20000,25000,30000,40000].
            var ranges = tbProgressBar.ClipRanges.Aggregate<ClipRange, IEnumerable<long>>(Enumerable.Repeat(new_ts, 1), (left, right) => {
                return left.StartWith(right.Left, right.Right);
            }).StartWith(0L).OrderBy(x => x).ToArray();

            int currentIndex = Array.IndexOf(ranges, new_ts);
            if (currentIndex < 0)
            {
                chkTrimPlayback.Tag = -2;
                return;
            }
            // The index's parity shows where the time sits among the boundaries: keep mode goes on
            // only for odd indices, such as 3 for 25000 between two ranges, and delete mode only
            // for even ones.
            if (currentIndex % 2 != (ConvertTask.IsTrimKeep ? 1 : 0))
                return;

            // The next boundary is the seek target, 30000 in the example; past the last boundary
            // it wraps to ranges[0], which is 0.
            long target = ranges.Length > currentIndex + 1 ? ranges[currentIndex + 1] : ranges[0];
            int rangeIndex = tbProgressBar.ClipRanges.IndexOf(tbProgressBar.ClipRanges.FirstOrDefault(x => x.Left == target));
            if (tbProgressBar.ClipRanges.Count <= 0)
                return;
            if (!(e.duration > 0d))
                return;
            // Tag holds the index of the range whose Left equals target, or -1 when there is none.
            chkTrimPlayback.Tag = rangeIndex;
            // A target at most 5000 ms ahead causes no seek; otherwise Seek_Bar gets target over
            // duration as a fraction, so 30000 ms in a 60 s video gives 0.5.
            if (target >= new_ts && target - new_ts <= 5000L)
                return;

            //设置播放预览位置
            player.Seek_Bar(TimeSpan.FromMilliseconds(target).Ticks / (double)TimeSpan.FromSeconds(e.duration).Ticks);
        }

        private void tbProgressBar_ValueMinChanged(object sender, DataEventArgs<long> args)
        {
            // Ignored while ShowTask reloads the bar.
            if (!suppressWriteBack)
                tbProgressBar.ClipRangeLow = args.Data.LoDWord();
        }

        private void tbProgressBar_NowValueChanged(object sender, DataEventArgs<long> args)
        {
            if (!suppressWriteBack)
                tbProgressBar.ClipRangeHigh = args.Data.LoDWord();
        }

        private void cmbTrimPreferences_SelectionChangeCommitted(object sender, EventArgs e)
        {
            var comboBox = cmbTrimPreferences.ComboBox;
            if (comboBox.SelectedIndex == -1)
                return;
            // The index is turned into a string and read back with Conversion.Val; only 0 and 1
            // change the mode.
            var selected = comboBox.SelectedIndex.ToString();
            if (Conversion.Val(selected) == 0d)
            {
                isTrimKeep = true;
                tbProgressBar.IsKeepSections = true;
            }
            else if (Conversion.Val(selected) == 1d)
            {
                isTrimKeep = false;
                tbProgressBar.IsKeepSections = false;
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
            Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // An OK close passes without a prompt; any other close, including btnCancel, is
            // cancelled unless the user answers Yes.
            base.OnFormClosing(e);
            if (DialogResult == DialogResult.OK)
                return;

            DialogResult dialogResult = FormMsgBox.Show(this, "提示", "确认要关闭吗？", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
            if (dialogResult != DialogResult.Yes)
                e.Cancel = true;
            else
                DialogResult = DialogResult.Cancel;
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            VolumeAmend.Close(picPlayer);
            GC.Collect();
            // Ranges are turned back into clips only for OK, after the player's volume is closed.
            if (DialogResult == DialogResult.OK)
                TrimRangesToClips();
            base.OnFormClosed(e);
        }

        private bool WaitPlayerReady()
        {
            ManualResetEventSlim ready = picPlayer.Ready;
            if (ready == null)
                return false;
            // Waits with no timeout, so IsSet is true once Wait returns; false comes only when
            // there is no event.
            ready.Wait();
            return ready.IsSet;
        }

        private void OnVideoOpened(Task<bool> task)
        {
            // Reading Result of a faulted task rethrows its exception wrapped in an
            // AggregateException.
            if (task.Result)
                ShowTask();
        }
    }
}
