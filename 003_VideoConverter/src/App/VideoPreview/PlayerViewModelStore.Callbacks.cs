/*
 * Helpers for a video preview view model. One holds small string, readiness, visibility and
 * casting functions plus matching static delegate fields. One saves a still of the current
 * playback position into a folder and reports the result on the player's path subject. One waits
 * on a shared signal, builds a player wired to its owner's events, and plays a finished task into
 * the owner's picture box. The rest attach and detach VisibleChanged handlers or match display
 * keys. Every worker reads public fields that must be set before its method runs.
 */
using AssemConverter;
using AssemConverter.Media.FFMpeg;
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;
using ObjectFactories;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reactive;
using System.Reactive.Concurrency;
using System.Reactive.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace App.VideoPreview
{
    // Types
    internal static partial class PlayerViewModelStore
    {
        public partial class ConverterViewModel : Framework.Helper.BindableBase, IDisposable
        {
            // Nested Types
            [Serializable]
            internal sealed class PredicateCache
            {
                // Methods
                internal bool IsNotBlank(string s)
                {
                    // Rejects whitespace-only text, unlike IsNonEmpty, which accepts a string such
                    // as " ".
                    return !string.IsNullOrWhiteSpace(s);
                }

                internal string JoinNonEmpty(string s1, string s2, string s3)
                {
                    // Drops null and empty parts before joining, so ("a", "", "b") gives "a",
                    // Environment.NewLine, "b" with no blank line between them.
                    return string.Join(Environment.NewLine, new string[]
                    {
                    s1,
                    s2,
                    s3,
                    }.Where(delegate(string s)
                    {
                        return !string.IsNullOrEmpty(s);
                    }));
                }

                internal bool IsNonEmpty(string s)
                {
                    return !string.IsNullOrEmpty(s);
                }

                internal bool IsReady(TaskPlayPair<ConvertTask, VideoPlayClass> item)
                {
                    // A pair counts as ready only when it has both a task and a player and the
                    // player's SDL setup flag is set.
                    return item.Task != null && item.VideoPlayClass != null && item.VideoPlayClass.sdl_init_done;
                }

                internal IObservable<TaskPlayPair<ConvertTask, VideoPlayClass>> GetLastItemAsync(IObservable<TaskPlayPair<ConvertTask, VideoPlayClass>> items)
                {
                    // Emits once, when the source completes: its last item, or null if it
                    // completed without items.
                    return items.LastOrDefaultAsync<TaskPlayPair<ConvertTask, VideoPlayClass>>();
                }

                internal bool IsNotNull(TaskPlayPair<ConvertTask, VideoPlayClass> item)
                {
                    return item != null;
                }

                internal bool IsControlVisible(EventPattern<EventArgs> pattern)
                {
                    // The cast assumes the event came from a Control; any other sender throws
                    // InvalidCastException.
                    return ((Control)pattern.Sender).Visible;
                }

                internal ConvertTask ToConvertTask(object obj)
                {
                    // Gives null rather than throwing when the object is not a ConvertTask.
                    return obj as ConvertTask;
                }

                internal void ShowForm(Form form)
                {
                    form.Show();
                }

                // Fields
                public static readonly PredicateCache Instance = new PredicateCache();
                /// <summary>
                /// These delegate fields are not assigned in this class, so each is null until set.
                /// </summary>
                public static Func<string, bool> IsNonBlankFilter;
                public static Func<string, bool> IsNonEmptyFilter;
                public static Func<string, string, string, string> JoinNonEmptyFunc;
                public static Func<TaskPlayPair<ConvertTask, VideoPlayClass>, bool> ReadyPredicate;
                public static Func<IObservable<TaskPlayPair<ConvertTask, VideoPlayClass>>, IObservable<TaskPlayPair<ConvertTask, VideoPlayClass>>> LastItemSelector;
                public static Func<TaskPlayPair<ConvertTask, VideoPlayClass>, bool> ReadyFilter;
                public static Func<EventPattern<EventArgs>, bool> ControlVisibleFilter;
                public static Func<object, ConvertTask> AsConvertTask;
                public static Action<Form> ShowFormAction;
            }

            /// <summary>
            /// Player and OutputDirectory must be assigned before CaptureFrame is called.
            /// </summary>
            internal sealed class CaptureWorker
            {
                // Methods
                internal void CaptureFrame()
                {
                    ConvertTask convertTask = this.Player.GetCurrentTask();
                    // A missing folder or a missing current task ends the call quietly, with no
                    // message pushed to pathSubject.
                    if (!Directory.Exists(this.OutputDirectory))
                    {
                        return;
                    }
                    if ((object)convertTask == null)
                    {
                        return;
                    }
                    TimeSpan progress = this.Player.Progress;
                    // Hours come from Math.Floor(TotalHours), not Hours, so a position of 1 day
                    // 1:03:07.250 yields 25, 3, 7, 250 rather than wrapping to 1. The checked cast
                    // throws OverflowException only for hour counts beyond int range.
                    string file_name = Framework.Extension.PathExt.GetValidPath(this.OutputDirectory, string.Format(MessageTable.GetString(46648), Path.GetFileNameWithoutExtension(convertTask.in_file), checked((int)Math.Floor(progress.TotalHours)), progress.Minutes, progress.Seconds, progress.Milliseconds), MessageTable.GetString(10716), null);
                    try
                    {
                        // Progress is read a second time here, so if playback moved since the file
                        // name was built, the captured time can differ from the name. The value is
                        // rounded to whole milliseconds.
                        VideoConverter.TaskItem.CapturePicture(convertTask, file_name, checked((long)Math.Round(this.Player.Progress.TotalMilliseconds)), false, false);
                    }
                    catch (Exception exception)
                    {
                        // Capture failures are swallowed; whether the file exists afterwards
                        // decides success.
                        ProjectData.SetProjectError(exception);
                        ProjectData.ClearProjectError();
                    }
                    // The reported message depends only on File.Exists, so an older file at the
                    // same path would also read as success.
                    this.Player.pathSubject.OnNext(LangHelper.GetLang(File.Exists(file_name) ? MessageTable.GetString(46752) : MessageTable.GetString(46718), ""));
                }

                // Fields
                public string OutputDirectory;
                public ConverterViewModel Player;
            }

            internal sealed class PlaybackWorker
            {
                // Methods
                internal void PlayWhenReady(Task<ConvertTask> task)
                {
                    // Only a task that ran to completion with a non-null result is played;
                    // anything else returns without touching the signal.
                    if (task.IsCompleted && !task.IsCanceled && !task.IsFaulted && task.Result != null)
                    {
                        // Blocks this thread until the shared PlaybackSignal handle is signalled,
                        // which keeps the player from being built too early.
                        PlayerViewModelStore.PlaybackSignal.WaitOne();
                        VideoPlayClass videoPlayClasses = new VideoPlayClass();
                        // Close and progress handlers are attached before the player is published
                        // and started, so no early event is missed.
                        videoPlayClasses.PlayerCloseEvent += this.Owner.OnPlayerClosed;
                        videoPlayClasses.VideoPlayProgressEvent += this.Owner.OnVideoPlayProgress;
                        // The owner's current volume is applied before playback starts.
                        videoPlayClasses.audio_volume(this.Owner.Volume);
                        this.Owner.SetCurrentPlayer(videoPlayClasses);
                        try
                        {
                            // The fourth argument is the inverse of Looping. The output control
                            // must be a PictureBox or the cast throws.
                            videoPlayClasses.VideoPlay((PictureBox)this.Owner.outputFormat, task.Result, this.Looping == false, false);
                        }
                        catch (ThreadAbortException threadAbort)
                        {
                            ProjectData.SetProjectError(threadAbort);
                            try
                            {
                                // ResetAbort cancels the pending abort so the thread continues
                                // past this handler instead of ending.
                                Thread.ResetAbort();
                            }
                            catch (Exception resetError)
                            {
                                ProjectData.SetProjectError(resetError);
                                ProjectData.ClearProjectError();
                            }
                            ProjectData.ClearProjectError();
                        }
                        catch (Exception exception)
                        {
                            ProjectData.SetProjectError(exception);
                            ProjectData.ClearProjectError();
                        }
                    }
                }

                // Fields
                public bool Looping;
                public ConverterViewModel Owner;
            }

            internal sealed class VisibilityWatcher
            {
                // Methods
                internal void AddVisibleChangedHandler(EventHandler handler)
                {
                    // Removal works only with the same delegate instance that was added.
                    this.Host.VisibleChanged += handler;
                }

                internal void RemoveVisibleChangedHandler(EventHandler handler)
                {
                    this.Host.VisibleChanged -= handler;
                }

                // Fields
                public UserControl Host;
            }
        }

        internal sealed class DisplayMatcher
        {
            // Methods
            internal bool IsKeyForDisplay(DisplayKey key)
            {
                // Builds a fresh key from Display and compares it with ==, so a match depends on
                // how DisplayKey defines equality.
                return key == new DisplayKey(this.Display);
            }

            // Fields
            public PictureBox Display;
        }

        internal sealed partial class FilterCache
        {
            // Fields
            public Func<KeyValuePair<DisplayKey, ConverterViewModel>, bool> KeyPredicate;
            public DisplayKey Key;
            public Func<KeyValuePair<DisplayKey, ConverterViewModel>, bool> KeyPairPredicate;
            public ConverterViewModel Player;
            public Func<KeyValuePair<DisplayKey, ConverterViewModel>, bool> PairPredicate;
            public Func<KeyValuePair<DisplayKey, ConverterViewModel>, bool> PairFilter;
        }
    }
}
