/*
 * Reacts to playback events for a media player view model. Progress reports from the player set
 * the error text, duration and position, reveal the watermark window once initialization finishes,
 * and loop or stop at the end. HandleMessage passes text and colour to ShowMessage, which creates
 * the message window on first use. Three flags decide which windows may appear: isPanelVisible,
 * hasPendingMessage and hasStarted. SetVisible re-shows a window only if its flag says it has
 * something to show. Dispose cancels pending work, resets the player, completes the subjects and
 * closes both windows.
 */
using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows.Forms;
using AssemConverter.Media.FFMpeg;
using CommonUtility;
using Framework.Extension;
using Framework.Helper;

namespace VideoPlayback
{
    internal static partial class BindingHelpers
    {
        public partial class MediaPlayerViewModel : BindableBase, IDisposable
        {
            private void OnProgressChanged(Progress_EventData a, EventArgs e)
            {
                // A caching report sends a localized text to the error subject and returns early,
                // so duration and position are not updated from it.
                if (a.taskstate == Taskstate.TASK_CACHING)
                {
                    errorSubject.OnNext(LangHelper.GetLang((string)ResourceProvider.StringDecoder.Decode(46252), ""));
                    return;
                }

                // Any report that is not caching clears the error by sending null.
                errorSubject.OnNext(null);

                // hasStarted lets SetVisible show the watermark again later. The show call goes
                // through InvokeIfRequired on the host control, so it runs on that control's
                // thread.
                if (isPanelVisible && a.taskstate == Taskstate.TASK_INIT_FINISH)
                {
                    hasStarted = true;
                    PictureBox panel = (PictureBox)hostControl;
                    object[] args = new object[] { GetWatermarkForm() };
                    ControlExt.InvokeIfRequired(panel, new Action<Form>(CallbackCache.Instance.ShowWindow), args);
                }

                // Duration is clamped to at least one second, and position to the range from zero
                // to that duration. For example, a duration of 0 and a currentTime of 5 give a
                // duration of 1 s and a position of 1 s.
                double dDuration = MathExt.Clamp(a.duration, 1d, TimeSpan.MaxValue.TotalSeconds);
                double dProgress = MathExt.Clamp(a.currentTime, 0d, dDuration);
                Duration = TimeSpan.FromSeconds(dDuration);
                UpdateProgress(TimeSpan.FromSeconds(dProgress));

                // Only a finish report with an existing player goes on to loop or stop.
                if (GetPlayer() == null || a.taskstate != Taskstate.TASK_FINISH)
                {
                    return;
                }

                if (IsLoop)
                {
                    // When looping, the player seeks back to the start and Playing is left
                    // unchanged.
                    GetPlayer().Seek_Bar(0d);
                    return;
                }

                // Playing is a nullable bool, and a null value is left as it is.
                if (Playing == true)
                {
                    Playing = false;
                }
            }

            private void OnPlayerClosed(object a, EventArgs e)
            {
                ((EventWaitHandle)BindingHelpers.SyncGate).Set();
                // The gate is set before the player is reset.
                ResetPlayer(false);
            }

            /// <summary>
            /// Synchronized because messages can arrive from several threads, and this method
            /// lazily creates messageWindow.
            /// </summary>
            [MethodImpl(MethodImplOptions.Synchronized)]
            private void ShowMessage(string a, Color e = default(Color))
            {
                // A null or empty text hides an existing window instead of showing anything.
                if (string.IsNullOrEmpty(a))
                {
                    if (messageWindow != null)
                    {
                        // No message is pending any more, so SetVisible shows the
                        // window again only when there is text.
                        hasPendingMessage = false;
                        ((Control)messageWindow).Hide();
                    }
                    return;
                }

                if (messageWindow == null)
                {
                    // The message window is created with the host control the first time a
                    // non-empty message arrives.
                    messageWindow = new VideoConverter.FormPlayerMessageMask((Control)hostControl);
                }
                ((Form)messageWindow).Text = a;
                ((Control)messageWindow).ForeColor = e;
                // This is set even while the panel is hidden, so SetVisible can show the message
                // when the panel becomes visible.
                hasPendingMessage = true;
                if (isPanelVisible)
                {
                    ((Control)messageWindow).Show();
                }
                ((VideoConverter.ShadowWindow)messageWindow).Refresh();
            }

            /// <summary>
            /// IDisposable
            /// オーバーライド不可能にする場合は型をsealedにしてオーバーライド可能メソッドを削除してください。
            /// </summary>
            public void Dispose()
            {
                Dispose(true);
                GC.SuppressFinalize(this);
            }

            /// <summary>
            /// リソースの解放
            /// </summary>
            protected virtual void Dispose(bool disposing)
            {
                // cancellationSource is cancelled and the player reset on both paths, including
                // when disposing is false.
                if (cancellationSource != null)
                {
                    ((CancellationTokenSource)cancellationSource).Cancel();
                }
                ResetPlayer(false);

                // When disposing is false, the subjects, cancelSource, the ready event and the
                // windows are not touched.
                if (!disposing)
                {
                    return;
                }

                ((CancellationTokenSource)cancelSource).Cancel();
                // Completing the subjects ends their sequences for every subscriber.
                colorMessages.OnCompleted();
                taskSubject.OnCompleted();
                messageSubject.OnCompleted();
                clearSubject.OnCompleted();
                errorSubject.OnCompleted();
                if (components != null)
                {
                    ((IDisposable)components).Dispose();
                }
                ((ManualResetEventSlim)GetReadyEvent()).Dispose();
                if (messageWindow != null)
                {
                    ((Form)messageWindow).Close();
                }
                if (GetWatermarkForm() != null)
                {
                    ((Form)GetWatermarkForm()).Close();
                }
            }

            private void HandleMessage(Tuple<string, Color> a)
            {
                ShowMessage(a.Item1, a.Item2);
            }

            private void ClearLog(string a)
            {
                // The text argument is ignored; only a null notification is sent.
                clearSubject.OnNext(null);
            }

            private void LogMessage(string a)
            {
                // Log text is always sent with the colour yellow.
                colorMessages.OnNext(Tuple.Create<string, Color>(a, Color.Yellow));
            }

            private bool CanProceed(ConvertTask a)
            {
                // The task argument is ignored; the result depends only on whether the ready event
                // is set.
                return ((ManualResetEventSlim)GetReadyEvent()).IsSet;
            }

            private TaskPlayPair<ConvertTask, VideoPlayClass> CreateTaskPair(ConvertTask a)
            {
                return new TaskPlayPair<ConvertTask, VideoPlayClass>(a, GetPlayer());
            }

            private void ApplyTaskParameters(TaskPlayPair<ConvertTask, VideoPlayClass> a)
            {
                // The change flag is set on the task before the task is handed to the player.
                a.Task.change = true;
                a.VideoPlayClass.set_parameters(a.Task);
                // Only an explicit false becomes true, so applying parameters resumes paused
                // playback but leaves a null Playing unset.
                if (Playing.GetValueOrDefault() == false && Playing.HasValue)
                {
                    Playing = (bool?)(true);
                }
            }

            private void SetVisible(bool a)
            {
                // ShowMessage and OnProgressChanged show their windows only while this is
                // set.
                isPanelVisible = a;
                if (a)
                {
                    if (messageWindow != null && hasPendingMessage)
                    {
                        ((Control)messageWindow).Show();
                    }
                    if (hasStarted)
                    {
                        ((Control)GetWatermarkForm()).Show();
                    }
                }
                else
                {
                    // When hiding, the message window is hidden only if it exists, while the
                    // watermark form is hidden without a null check.
                    if (messageWindow != null)
                    {
                        ((Control)messageWindow).Hide();
                    }
                    ((Control)GetWatermarkForm()).Hide();
                }
            }

            internal sealed partial class ControlHandle
            {
                public UserControl HostControl;
            }
        }
    }
}
