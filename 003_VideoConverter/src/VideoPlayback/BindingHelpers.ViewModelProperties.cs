/*
 * Exposes playback of a video, drawn into a PictureBox, as bindable properties: play state,
 * duration, progress, volume, looping and watermark editing. It does this through a
 * SyncBindingSource whose data source is the view model itself. Property setters push each change
 * to the VideoPlayClass player, the watermark mask form and a ready event. Playing is a
 * three-state switch where null means stopped, true playing and false paused; leaving null loads
 * the task item, and returning to null tears playback down. SetPlayer must run before Playing
 * moves between true and false, because Play and Pause are called on GetPlayer() without a null
 * check.
 */
namespace VideoPlayback
{
    using AssemConverter.Media.FFMpeg;
    using Framework.Component;
    using Framework.Helper;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Reactive.Subjects;
    using System.Runtime.CompilerServices;
    using System.Threading;
    using System.Windows.Forms;
    using VideoConverter;

    internal static partial class BindingHelpers
    {
        public partial class MediaPlayerViewModel : BindableBase, IDisposable
        {
            /// <summary>
            /// A null picture box is rejected before any resource is created. The watermark mask is
            /// built over the same picture box.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            public MediaPlayerViewModel(PictureBox a)
            {
                if(a is null)
                {
                    throw new ArgumentNullException("DisplayPictureBox");
                }
                this.hostControl=a;
                this.components=new Container();
                this.cancelSource=new CancellationTokenSource();
                this.isPanelVisible=RuntimeHelpers.Equals(this.hostControl,(object)null);
                this.colorMessages=new Subject<Tuple<string,Color>>();
                this.taskSubject=new Subject<ConvertTask>();
                this.messageSubject=new Subject<string>();
                this.clearSubject=new Subject<string>();
                this.errorSubject=new Subject<string>();
                this.watermarkForm=new VideoConverter.FormPlayerWatermarkMask(a,(Form)null);
                this.InitializeSubscriptions();
                // The binding source's data source is this view model, so controls bound to it
                // read and write the properties below.
                Framework.Component.SyncBindingSource source=new Framework.Component.SyncBindingSource((IContainer)this.components);
                source.DataSource=this;
                this.bindingSource=source;
                this.readyEvent=new ManualResetEventSlim();
                // Defaults go through the property setters rather than the fields, so change
                // notifications fire and the Duration setter builds the first ProgressString.
                // Because 1 second is not greater than 1 second, the ready event stays unset here.
                this.Duration=TimeSpan.FromSeconds(1d);
                this.Volume=100;
                this.IsLoop=true;
            }

            /// <summary>
            /// Returns null until SetPlayer is called. Progress and Volume check for that; Playing
            /// does not.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            public VideoPlayClass GetPlayer()
            {
                return player;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            public void SetPlayer(VideoPlayClass a)
            {
                player=a;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            public BindingSource GetBindingSource()
            {
                return bindingSource;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            public VideoConverter.FormPlayerWatermarkMask GetWatermarkForm()
            {
                return watermarkForm;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            public ManualResetEventSlim GetReadyEvent()
            {
                return readyEvent;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            public VideoConverter.TaskItem GetTaskItem()
            {
                return (VideoConverter.TaskItem)taskItem;
            }

            /// <summary>
            /// The item's InDuration is adopted only while no conversion task is current, so a
            /// running task keeps its duration. Example: an item with InDuration 2:00 and no
            /// current task sets Duration to 2:00, which exceeds 1 second and so sets the ready
            /// event.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            public void SetTaskItem(VideoConverter.TaskItem a)
            {
                taskItem=a;
                if (GetCurrentTask() is null && GetTaskItem() is object)
                {
                    Duration=GetTaskItem().InDuration;
                }
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            public ConvertTask GetCurrentTask()
            {
                return currentConvertTask;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            public void SetCurrentTask(ConvertTask a)
            {
                currentConvertTask=a;
            }

            [Bindable(true,BindingDirection.TwoWay)]
            public bool? Playing
            {
               [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return playingState;
                }
                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    var previous=Playing;
                    // Clearing to null is always accepted. Moving between true and false needs a
                    // current task, and leaving null needs a task item that has a Task. Any other
                    // assignment is dropped without a notification.
                    if(!value.HasValue || (previous.HasValue && GetCurrentTask() is object || !previous.HasValue && GetTaskItem() is object && GetTaskItem().Task is object))
                    {
                        // SetProperty returns false when the value is unchanged, so assigning the
                        // same state again does nothing.
                        if(this.SetProperty<bool?>(ref playingState,value,() => Playing,null))
                        {
                            bool? current=Playing;
                            if(current.HasValue)
                            {
                                if(current.GetValueOrDefault())
                                {
                                    // From stopped, LoadTask is told whether to start playing at
                                    // once (true) or load paused (false).
                                    if(!previous.HasValue)
                                    {
                                        this.LoadTask(GetTaskItem(),true);
                                        return;
                                    }
                                    GetPlayer().Play();
                                    return;
                                }
                                if(!previous.HasValue)
                                {
                                    this.LoadTask(GetTaskItem(),false);
                                    return;
                                }
                                GetPlayer().Pause();
                                return;
                            }
                            // Stopping resets the ready event, so anything waiting on it blocks
                            // until a later Duration above 1 second sets it again. It then cancels
                            // pending work and stops the player before clearing task state.
                            this.GetReadyEvent().Reset();
                            ((CancellationTokenSource)this.cancellationSource).Cancel();
                            this.GetPlayer().Stop();
                            // Only a BindingSource exposes PositionChanged, so other data source
                            // types are left untouched.
                            if(this.GetWatermarkForm().WatermarksSource.DataSource is BindingSource)
                            {
                                ((BindingSource)this.GetWatermarkForm().WatermarksSource.DataSource).PositionChanged-=new EventHandler(this.OnBindingSourceChanged);
                            }
                            this.SetCurrentTask(null);
                            // UpdateProgress is called here rather than the Progress setter,
                            // because the setter would also seek the player that was just stopped.
                            this.UpdateProgress(TimeSpan.Zero);
                            // hasStarted and the hidden watermark form return the view model to
                            // its pre-load state.
                            this.hasStarted=false;
                            this.GetWatermarkForm().Hide();
                        }
                    }
                }
            }

            [DefaultValue("00:00:01")]
            [Bindable(true,BindingDirection.TwoWay)]
            public TimeSpan Duration
            {
               [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return duration;
                }
                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    // Both values are read back through the properties after SetProperty has
                    // stored the new duration.
                    TimeSpan progressValue=default(TimeSpan);
                    TimeSpan durationValue=default(TimeSpan);
                    if(this.SetProperty<TimeSpan>(ref duration,value,() => Duration,null))
                    {
                        // The checked block makes the int casts of TotalHours throw
                        // OverflowException rather than wrap on extreme durations.
                        checked
                        {
                            progressValue=this.Progress;
                            durationValue=this.Duration;
                            // Hours come from the floored TotalHours, not Hours, so lengths past a
                            // day keep counting up. Example: 1 day 12 hours shows 36 hours, not
                            // 12.
                            this.ProgressString=string.Format(DecodeString(46130),new object[]
                            {
                                (int)Math.Floor(progressValue.TotalHours),progressValue.Minutes,progressValue.Seconds,
                                (int)Math.Floor(durationValue.TotalHours),durationValue.Minutes,durationValue.Seconds
                            });
                            // A duration of 1 second or less counts as not yet known. Example: the
                            // 1-second default leaves the event unset, while 1.5 seconds sets it.
                            if(this.Duration > TimeSpan.FromSeconds(1d))
                            {
                                this.GetReadyEvent().Set();
                            }
                        }
                    }
                }
            }

            /// <summary>
            /// Setting Progress both records the value and moves the player; UpdateProgress decides
            /// whether anything changed.
            /// </summary>
            [Bindable(true,BindingDirection.TwoWay)]
            public TimeSpan Progress
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return progress;
                }
                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    if(this.UpdateProgress(value))
                    {
                        VideoPlayClass currentPlayer=GetPlayer();
                        if(currentPlayer is object)
                        {
                            // The player is given a fraction of the whole length. Example: 30
                            // seconds into 120 seconds seeks to 0.25.
                            currentPlayer.Seek_Bar(((double)Progress.Ticks/(double)Duration.Ticks));
                        }
                    }
                }
            }

            /// <summary>
            /// Only changed values reach the player. A volume set while no player exists is stored,
            /// but SetPlayer does not reapply it later.
            /// </summary>
            [DefaultValue(100)]
            [Bindable(true,BindingDirection.TwoWay)]
            public int Volume
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return volume;
                }
                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    if(this.SetProperty<int>(ref volume,value,() => Volume,null))
                    {
                        VideoPlayClass currentPlayer=GetPlayer();
                        if(currentPlayer is object)
                        {
                            currentPlayer.audio_volume(Volume);
                        }
                    }
                }
            }

            /// <summary>
            /// The text lives in an object-typed field and is cast back on read. The Duration
            /// setter is its writer in this file.
            /// </summary>
            [Bindable(true,BindingDirection.TwoWay)]
            public string ProgressString
            {
               [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return (string)progressText;
                }
                set
                {
                    this.SetProperty<object>(ref progressText,value,() => ProgressString,null);
                }
            }

            /// <summary>
            /// Only stored and announced here; nothing in this file passes it to the player.
            /// </summary>
            [Bindable(true,BindingDirection.TwoWay)]
            [DefaultValue(true)]
            public bool IsLoop
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return isLooping;
                }
                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    this.SetProperty<bool>(ref isLooping,value,() => IsLoop,null);
                }
            }
            [Bindable(true,BindingDirection.TwoWay)]
            public bool EditWatermarks
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return editWatermarks;
                }
                // Synchronized locks on this instance for the whole setter, so concurrent writers
                // apply their change and EditMode update one at a time.
                [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
                set
                {
                    if(this.SetProperty<bool>(ref editWatermarks,value,() => EditWatermarks,null))
                    {
                        // The mask form's EditMode follows the new value only when it actually
                        // changed.
                        this.GetWatermarkForm().EditMode=EditWatermarks;
                    }
                }
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            private void ClearState()
            {
            }
        }
    }
}
