/*
 * Supplies the helpers a media player view model uses around playback: visibility handlers on its
 * host control, predicates and projections for reactive pipelines, still-frame capture, and
 * starting playback once a conversion task finishes. CallbackCache methods run on one shared
 * Instance and back static delegate fields such as NotEmptyFilter, which is built on first use and
 * then reused. CaptureWorker and ConversionJob reach the view model through a public field that
 * must be set before their methods run. Capture and playback errors are discarded, and capture
 * reports its outcome through the view model's clearSubject.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reactive;
using System.Reactive.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.IO;
using AssemConverter.Media.FFMpeg;
using CommonUtility;
using Framework.Extension;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoPlayback
{
    internal static partial class BindingHelpers
    {

        public partial class MediaPlayerViewModel : Framework.Helper.BindableBase, IDisposable
        {
            internal sealed partial class ControlHandle
            {
                /// <summary>
                /// Pair each call with UnsubscribeVisibleChanged using the same delegate instance,
                /// or the control keeps the handler and its target referenced.
                /// </summary>
                internal void SubscribeVisibleChanged(EventHandler handler)
                {
                    this.HostControl.VisibleChanged += handler;
                }

                internal void UnsubscribeVisibleChanged(EventHandler handler)
                {
                    this.HostControl.VisibleChanged -= handler;
                }
            }

            /// <summary>
            /// Holds no per-instance state; Instance is the object whose methods the static
            /// delegate fields are built from.
            /// </summary>
            [Serializable]
            internal sealed class CallbackCache
            {
                public static readonly CallbackCache Instance = new CallbackCache();
                public static Func<string, bool> IsNonBlank;
                public static Func<string, bool> NotEmptyFilter;
                public static Func<string, string, string, string> ConcatThree;
                public static Func<TaskPlayPair<ConvertTask, VideoPlayClass>, bool> HasPlayer;
                public static Func<IObservable<TaskPlayPair<ConvertTask, VideoPlayClass>>, IObservable<TaskPlayPair<ConvertTask, VideoPlayClass>>> LastOfItems;
                public static Func<TaskPlayPair<ConvertTask, VideoPlayClass>, bool> IsPlayable;
                public static Func<EventPattern<EventArgs>, bool> IsVisibleSender;
                public static Func<object, ConvertTask> ToConvertTask;
                public static Action<Form> ShowForm;

                /// <summary>
                /// Whitespace-only strings count as blank here, whereas HasText accepts them.
                /// </summary>
                internal bool IsNotBlank(string s)
                {
                    return !string.IsNullOrWhiteSpace(s);
                }

                /// <summary>
                /// Null and empty parts are dropped but whitespace-only ones are kept, so ("a",
                /// null, "b") gives "a", Environment.NewLine, "b", and three empty parts give an
                /// empty string.
                /// </summary>
                internal string JoinNonBlank(string s1, string s2, string s3)
                {
                    if (NotEmptyFilter == null)
                    {
                        NotEmptyFilter = new Func<string, bool>(Instance.HasText);
                    }
                    return string.Join(Environment.NewLine, new string[] { s1, s2, s3 }.Where<string>(NotEmptyFilter));
                }

                internal bool HasText(string s)
                {
                    return !string.IsNullOrEmpty(s);
                }

                /// <summary>
                /// The pair itself must not be null, which IsNotNull can check first; it is ready
                /// only when both members are set and the player reports sdl_init_done.
                /// </summary>
                internal bool IsPlayerReady(TaskPlayPair<ConvertTask, VideoPlayClass> item)
                {
                    if (item.Task == null || item.VideoPlayClass == null)
                    {
                        return false;
                    }
                    return item.VideoPlayClass.sdl_init_done;
                }

                /// <summary>
                /// Emits only the final pair once the source completes, or the default value if it
                /// completes empty; nothing is emitted while the source stays open.
                /// </summary>
                internal IObservable<TaskPlayPair<ConvertTask, VideoPlayClass>> TakeLastItem(IObservable<TaskPlayPair<ConvertTask, VideoPlayClass>> items)
                {
                    return items.LastOrDefaultAsync();
                }

                internal bool IsNotNull(TaskPlayPair<ConvertTask, VideoPlayClass> item)
                {
                    return item != null;
                }

                /// <summary>
                /// Throws InvalidCastException if the sender is not a Control.
                /// </summary>
                internal bool IsControlVisible(EventPattern<EventArgs> pattern)
                {
                    return ((Control)pattern.Sender).Visible;
                }

                /// <summary>
                /// Returns null rather than throwing when the object is not a ConvertTask.
                /// </summary>
                internal ConvertTask ToSubtitledTask(object obj)
                {
                    return obj as ConvertTask;
                }

                internal void ShowWindow(Form form)
                {
                    form.Show();
                }
            }

            /// <summary>
            /// Saves a still of the current frame into DirectoryPath; both fields must be set
            /// first.
            /// </summary>
            internal sealed class CaptureWorker
            {
                public string DirectoryPath;
                public MediaPlayerViewModel Player;

                internal void RunCapture()
                {
                    // A missing folder or no current task ends the method with nothing written and
                    // no message sent.
                    ConvertTask task = this.Player.GetCurrentTask();
                    if (!Directory.Exists(this.DirectoryPath) || task == null)
                    {
                        return;
                    }
                    TimeSpan progress = this.Player.Progress;
                    // Hours are the whole part of TotalHours, not taken from Hours, so positions past a
                    // day stay in the name. A checked cast throws OverflowException if the value
                    // exceeds int. Truncation means 1h40m gives 1 in the hour field.
                    string fileName = string.Format(ResourceProvider.StringDecoder.TqwyvsZFJs(46648), Path.GetFileNameWithoutExtension(task.in_file), checked((int)Math.Floor(progress.TotalHours)), progress.Minutes, progress.Seconds, progress.Milliseconds);
                    // The final path comes from PathExt.GetValidPath with the folder, the built
                    // name and a second resource string, not from joining them directly.
                    string picturePath = PathExt.GetValidPath(this.DirectoryPath, fileName, ResourceProvider.StringDecoder.TqwyvsZFJs(10716), null);
                    try
                    {
                        // The frame time is the progress rounded to whole milliseconds; any
                        // failure is discarded here, and success is judged afterwards only by
                        // whether the file exists.
                        VideoConverter.TaskItem.CapturePicture(task, picturePath, checked((long)Math.Round(this.Player.Progress.TotalMilliseconds)), false, false);
                    }
                    catch (Exception exception)
                    {
                        ProjectData.SetProjectError(exception);
                        ProjectData.ClearProjectError();
                    }
                    // Whether the file exists picks one of two resource messages, which is
                    // localized and pushed to clearSubject.
                    string message = File.Exists(picturePath) ? ResourceProvider.StringDecoder.TqwyvsZFJs(46752) : ResourceProvider.StringDecoder.TqwyvsZFJs(46718);
                    this.Player.clearSubject.OnNext(LangHelper.GetLang(message, ""));
                }
            }

            /// <summary>
            /// IsPaused decides whether the video opens playing or paused.
            /// </summary>
            internal sealed class ConversionJob
            {
                public bool IsPaused;
                public MediaPlayerViewModel Owner;

                internal void PlayTask(Task<ConvertTask> task)
                {
                    // Only tasks that ran to completion with a non-null result play, so reading
                    // Result here never blocks or throws; setup then waits until SyncGate, cast to
                    // EventWaitHandle, is signalled.
                    if (task.IsCompleted && !task.IsCanceled && !task.IsFaulted && task.Result != null)
                    {
                        ((EventWaitHandle)SyncGate).WaitOne();
                        // Events, volume and SetPlayer are done before VideoPlay, so close and
                        // progress events reach the owner from the start and the owner already
                        // holds the player.
                        VideoPlayClass class2 = new VideoPlayClass();
                        class2.PlayerCloseEvent += new EventHandler(this.Owner.OnPlayerClosed);
                        class2.VideoPlayProgressEvent += new VideoProgressEventHandler(this.Owner.OnProgressChanged);
                        class2.audio_volume(this.Owner.Volume);
                        this.Owner.SetPlayer(class2);
                        try
                        {
                            // The PictureBox cast sits inside the try, so a host of another type
                            // lands in the general catch and nothing plays.
                            class2.VideoPlay((PictureBox)this.Owner.hostControl, task.Result, !this.IsPaused, false);
                        }
                        catch (ThreadAbortException exception)
                        {
                            // A thread abort during playback is cancelled with ResetAbort so the
                            // thread continues; a failure of ResetAbort is also dropped.
                            ProjectData.SetProjectError(exception);
                            try
                            {
                                Thread.ResetAbort();
                            }
                            catch (Exception exception3)
                            {
                                ProjectData.SetProjectError(exception3);
                                ProjectData.ClearProjectError();
                            }
                            ProjectData.ClearProjectError();
                        }
                        catch (Exception exception5)
                        {
                            // Other playback errors are discarded, and the player stays set on the
                            // owner.
                            ProjectData.SetProjectError(exception5);
                            ProjectData.ClearProjectError();
                        }
                    }
                }
            }
        }

        internal sealed class PictureContext
        {
            public PictureBox PreviewBox;

            internal bool IsPreviewKey(PictureKey key)
            {
                // A new key is built from PreviewBox on each call and compared with PictureKey's
                // == operator.
                return key == new PictureKey(this.PreviewBox);
            }
        }

        internal sealed partial class FilterSet
        {
            /// <summary>
            /// Predicates over PictureKey-to-view-model entries, kept with the key and player they
            /// are matched against.
            /// </summary>
            public Func<KeyValuePair<PictureKey, MediaPlayerViewModel>, bool> FirstMatchFilter;
            public PictureKey Key;
            public Func<KeyValuePair<PictureKey, MediaPlayerViewModel>, bool> MatchByPlayer;
            public MediaPlayerViewModel Player;
            public Func<KeyValuePair<PictureKey, MediaPlayerViewModel>, bool> FirstMatchFilterCache;
            public Func<KeyValuePair<PictureKey, MediaPlayerViewModel>, bool> MatchNone;
        }
    }
}
