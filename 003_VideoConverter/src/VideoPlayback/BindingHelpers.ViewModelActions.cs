/*
 * Wires up and drives the media player view model. A set of Rx pipelines routes log text, clear
 * requests, submitted conversion tasks and the host's visibility into handler methods, and one
 * cancellation token tears them all down. Callers push tasks through SubmitTask into the task
 * pipeline. LoadTask queues subtitle preparation and playback of a task on the current
 * synchronization context and binds the task's watermarks to the watermark form, whose position
 * then follows the item's binding source.
 */
using AssemConverter.Media.FFMpeg;
using Framework.SystemEx;
using System;
using System.Reactive.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using VideoConverter;

namespace VideoPlayback
{
    static partial class BindingHelpers
    {
        public partial class MediaPlayerViewModel : Framework.Helper.BindableBase, System.IDisposable
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            void InitializeSubscriptions()
            {
                var handle = new ControlHandle();
                // Every subscription below takes this token, so cancelling cancelSource disposes
                // all of them at once.
                var token = ((CancellationTokenSource)cancelSource).Token;

                // HandleMessage runs through a scheduler built on the host control rather than on
                // the thread that produced the message.
                colorMessages
                    .ObserveOn(new ControlSchedulerEx((Control)hostControl))
                    .Subscribe(HandleMessage, token);

                // Throttle waits for 1.5 seconds of quiet after the last request that passes the
                // filter, so a burst of clear requests leads to one ClearLog call with the final
                // value.
                clearSubject
                    .Where(CallbackCache.Instance.IsNotBlank)
                    .Throttle(TimeSpan.FromMilliseconds(1500))
                    .Subscribe(ClearLog, token);

                // CombineLatest emits nothing until all three subjects have produced a value, and
                // from then on it joins the latest three on every new value.
                Observable.CombineLatest<string, string, string, string>(
                        messageSubject,
                        errorSubject,
                        clearSubject,
                        CallbackCache.Instance.JoinNonBlank)
                    .Subscribe(LogMessage, token);

                // Seeding each subject after the subscriptions above gives CombineLatest a first
                // value from every source, so the first real message or error is logged without
                // waiting for the other two.
                messageSubject.OnNext(null);
                errorSubject.OnNext(null);
                clearSubject.OnNext(null);

                // Tasks are cut into 50 ms windows, and each window is mapped by TakeLastItem.
                // Switch forwards only the newest window's sequence, so rapid submissions collapse
                // before ApplyTaskParameters, and null results are dropped.
                taskSubject
                    .Where(CanProceed)
                    .Select(CreateTaskPair)
                    .Where(CallbackCache.Instance.IsPlayerReady)
                    .Window(TimeSpan.FromMilliseconds(50))
                    .Select(CallbackCache.Instance.TakeLastItem)
                    .Switch()
                    .Where(CallbackCache.Instance.IsNotNull)
                    .Subscribe(ApplyTaskParameters, token);

                // Walks four levels up from the host control; a missing ancestor at any step
                // leaves container null, which ends the method below.
                Control container = ((Control)hostControl).Parent;
                if (container != null)
                    container = container.Parent;
                if (container != null)
                    container = container.Parent;
                if (container != null)
                    container = container.Parent;

                handle.HostControl = container as UserControl;
                if (handle.HostControl == null)
                    return;

                // Visibility tracking is wired only when that ancestor is a UserControl named
                // NONAME, in any letter case.
                if (!string.Equals(handle.HostControl.Name, "NONAME", StringComparison.OrdinalIgnoreCase))
                    return;

                // The handle adds and removes the VisibleChanged handler itself, so cancelling the
                // token also detaches it from the control.
                Observable.FromEventPattern<EventHandler, EventArgs>(handle.SubscribeVisibleChanged, handle.UnsubscribeVisibleChanged)
                    .Select(CallbackCache.Instance.IsControlVisible)
                    .Subscribe(SetVisible, token);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public void SeekBy(int seconds)
            {
                var player = GetPlayer();
                if (player == null)
                    return;

                player.forward_backward_video(seconds);

                // Playing is nullable: after the seek a paused player (false) is resumed, while
                // true or null is left as is, because !null is null and GetValueOrDefault gives
                // false.
                var playing = !Playing;
                if (playing.GetValueOrDefault())
                {
                    Playing = true;
                }
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public void PostMessage(string value)
            {
                // Hands this view model and the given path to a CaptureWorker whose RunCapture
                // runs on a pool thread; the method returns at once and keeps no reference to the
                // task.
                var worker = new CaptureWorker();
                worker.Player = this;
                worker.DirectoryPath = value;
                System.Threading.Tasks.Task.Factory.StartNew(worker.RunCapture);
            }
            /// <summary>
            /// Synchronized locks this instance, so OnNext calls from concurrent submitters never
            /// overlap, as Rx observers expect.
            /// </summary>
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            public void SubmitTask(ConvertTask task)
            {
                taskSubject.OnNext(task);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public void ResetPlayer(bool reset = false)
            {
                var player = ((Control)hostControl).FindForm() as FormPlayer;
                // The state is cleared to unknown before the form lookup, so it is reset even when
                // the host is not inside a FormPlayer.
                Playing = default(bool?);
                if (player == null)
                {
                    return;
                }
                player.PlayMedia();
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            bool UpdateProgress(TimeSpan position)
            {
                // When SetProperty returns false, ProgressString is left untouched and false is
                // passed back.
                var result = this.SetProperty<TimeSpan>(ref progress, position, () => Progress, null);
                if (!result)
                    return result;

                var current = Progress;
                var duration = Duration;
                // Hours are total hours and no field is padded: a position of 1:05:09 against a
                // two-hour duration gives "1:5:9 / 2:0:0".
                ProgressString = string.Format("{0}:{1}:{2} / {3}:{4}:{5}",
                    (int)current.TotalHours, current.Minutes, current.Seconds,
                    (int)duration.TotalHours, duration.Minutes, duration.Seconds);
                return result;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            void LoadTask(TaskItem item, bool play)
            {
                ConversionJob job = new ConversionJob();

                // The job is built before the null check, so a null item returns without starting
                // anything or touching the current task.
                job.IsPaused = !play;
                job.Owner = this;
                if (item == null)
                {
                    return;
                }
                ConvertTask task = item.Task;
                // A new source replaces the field on each load, and both queued steps take its
                // token, so cancelling it stops whichever step has not yet started.
                cancellationSource = new CancellationTokenSource();
                // ToSubtitledTask and then job.PlayTask are queued on the caller's synchronization
                // context; FromCurrentSynchronizationContext throws when the caller has none.
                System.Threading.Tasks.Task.Factory.StartNew<ConvertTask>(CallbackCache.Instance.ToSubtitledTask, task,
                    ((CancellationTokenSource)cancellationSource).Token, TaskCreationOptions.None,
                    System.Threading.Tasks.TaskScheduler.FromCurrentSynchronizationContext()).ContinueWith(job.PlayTask,
                    ((CancellationTokenSource)cancellationSource).Token, TaskContinuationOptions.LongRunning,
                    TaskScheduler.FromCurrentSynchronizationContext());
                SetCurrentTask(task);
                // The watermark form takes the task's output resolution as its reference size and
                // the item's watermark list as its data source. That source must be a
                // BindingSource for the cast in the handler subscription that follows.
                GetWatermarkForm().SourceOriginalSize = new System.Drawing.Size(task.out_reso_w, task.out_reso_h);
                GetWatermarkForm().WatermarksSource.DataSource = item.WatermarksSource;
                ((ShadowWindow)GetWatermarkForm()).Refresh();
                ((BindingSource)GetWatermarkForm().WatermarksSource.DataSource).CurrentChanged += OnBindingSourceChanged;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            void OnBindingSourceChanged(object sender, EventArgs e)
            {
                BindingSource source = sender as BindingSource;
                {
                    if (source == null)
                        return;
                    // Copies the sender's position onto the form's own source, keeping the form's
                    // current entry in step with the item's binding source; senders that are not a
                    // BindingSource are ignored.
                    GetWatermarkForm().WatermarksSource.Position = source.Position;
                }
            }
        }
    }
}
