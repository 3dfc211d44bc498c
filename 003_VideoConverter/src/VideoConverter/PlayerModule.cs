/*
 * Wraps a video player for previewing conversion items in a PictureBox, and exposes playback
 * state, duration, position, volume, looping and watermark editing as two-way bindable properties.
 * The constructor builds the shared state before any property setter runs: a component container,
 * a cancellation source, event subjects, a watermark mask over the picture box, a binding source
 * tied to this instance, and a reset event. The Playing setter drives the state machine: null
 * stops and clears the task, while true and false start, resume or pause. Duration keeps
 * ProgressString in step, and Progress and Volume push changes to Player when one is assigned.
 */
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

namespace VideoConverter
{
    internal sealed partial class PlayerModule
    {
        public partial class PreviewPlayer : BindableBase, IDisposable
        {
            /// <summary>
            /// Rejects a null picture box, then creates every field that later setters depend on.
            /// The defaults for Duration, Volume and IsLoop are assigned last, so their setters
            /// find MediaReadyEvent and the binding source already built.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            public PreviewPlayer(PictureBox pictureBox)
            {
                if (pictureBox == null)
                {
                    throw new ArgumentNullException((string)mCKraR2XAlY8ARyYrUUR(19766));
                }
                this.Ky4eTcchjc = pictureBox;
                this.fQhemdDRE4 = new Container();
                this.AngeqeisBg = new CancellationTokenSource();
                this.QP4eDKnlyA = FkG50Q2XoHaRnRY1NlOA(this.Ky4eTcchjc);
                this.UQBe0MxVJc = new Subject<Tuple<string, Color>>();
                this.g9be8AlTUg = new Subject<ConvertTask>();
                this.EEqeuhuuqB = new Subject<string>();
                this.a01eh0sosA = new Subject<string>();
                this.nQCeNglnJk = new Subject<string>();
                // The watermark mask is built over the same picture box, with null passed as its
                // second argument.
                this.N2Fef4Gta0 = new FormPlayerWatermarkMask(pictureBox, null);
                AguRW9JsV1();
                SyncBindingSource syncBindingSource = new SyncBindingSource((IContainer)this.fQhemdDRE4);
                bSNuPA2XmsIXQBt4QOQ7(syncBindingSource, this);
                this.sTUeQFxFSO = syncBindingSource;
                // This must be created before Duration is assigned below, because the Duration
                // setter may hand MediaReadyEvent to a helper.
                this.JK5ePCrYjN = new ManualResetEventSlim();
                this.Duration = O86aQR2XYXTg2wwl3i2o(1.0);
                // Player is still unset here, so the Volume setter only records 100 and does not
                // call audio_volume.
                this.Volume = 100;
                this.IsLoop = true;
            }

            /// <summary>
            /// Settable from outside with no checks. Progress and Volume skip their player call
            /// while it is null, but the Playing setter calls it directly.
            /// </summary>
            public VideoPlayClass Player
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.WF3e5WjI6v;
                }

                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    this.WF3e5WjI6v = value;
                }
            }

            /// <summary>
            /// Created in the constructor from the component container and passed, together with
            /// this instance, to a helper before being stored.
            /// </summary>
            public BindingSource PlayerBindingSource
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.sTUeQFxFSO;
                }
            }

            public FormPlayerWatermarkMask WatermarkMask
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.N2Fef4Gta0;
                }
            }

            /// <summary>
            /// Reset whenever Playing becomes null.
            /// </summary>
            public ManualResetEventSlim MediaReadyEvent
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.JK5ePCrYjN;
                }
            }

            /// <summary>
            /// Stored as object in its field and cast back to TaskItem on read.
            /// </summary>
            public TaskItem CurrentItem
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return (TaskItem)this.XTGe4FqFcR;
                }

                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    this.XTGe4FqFcR = value;
                    // Duration follows the item's InDuration only while no task is active, so
                    // selecting an item during playback leaves the running task's duration in
                    // place.
                    if (this.CurrentTask == null && this.CurrentItem != null)
                    {
                        this.Duration = this.CurrentItem.InDuration;
                    }
                }
            }

            public ConvertTask CurrentTask
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.q20eGPD3T5;
                }

                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    this.q20eGPD3T5 = value;
                }
            }

            /// <summary>
            /// Null means stopped, true means playing and false means paused.
            /// </summary>
            [Bindable(true, BindingDirection.TwoWay)]
            public bool? Playing
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.fNmeUOTWEw;
                }

                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    bool? playing = this.Playing;
                    // A non-null value is accepted only when playback is active with a
                    // CurrentTask, or when stopped with a CurrentItem whose Task is set; otherwise
                    // the call is ignored, while null always gets through. SetProperty also
                    // returns false for an unchanged value, so repeated assignments do nothing.
                    // Example: when stopped with no item, Playing = true returns here and Playing
                    // stays null.
                    if (value.HasValue && !(playing.HasValue && this.CurrentTask != null) && !(!playing.HasValue && this.CurrentItem != null && this.CurrentItem.Task != null) || !this.SetProperty<bool?>(ref this.fNmeUOTWEw, value, () => this.Playing, null))
                    {
                        return;
                    }
                    // playing holds the value before the change and nullable holds the new one;
                    // the branches below choose the action from this pair.
                    bool? nullable = this.Playing;
                    if (!nullable.HasValue)
                    {
                        // The stop sequence resets the readiness event, cancels pending work and
                        // stops the player. It then detaches the watermark position handler when
                        // the mask's source is a BindingSource, clears the task, zeroes the
                        // position and hides the mask.
                        this.MediaReadyEvent.Reset();
                        ((CancellationTokenSource)this.m2beaqhG7j).Cancel();
                        this.Player.Stop();
                        if (this.WatermarkMask.WatermarksSource.DataSource is BindingSource)
                        {
                            ((BindingSource)this.WatermarkMask.WatermarksSource.DataSource).PositionChanged -= new EventHandler(FowRp6cwqG);
                        }
                        this.CurrentTask = null;
                        pLZRRqNyNE(TimeSpan.Zero);
                        this.iANe3smZcs = false;
                        this.WatermarkMask.Hide();
                        return;
                    }
                    if (nullable.GetValueOrDefault())
                    {
                        // Going from stopped to playing hands CurrentItem to a helper with true;
                        // from paused, the player simply resumes.
                        if (!playing.HasValue)
                        {
                            vsJRegnm89(this.CurrentItem, true);
                            return;
                        }
                        this.Player.Play();
                        return;
                    }
                    // From stopped, false passes the item to the same helper with false; from
                    // playing, the player pauses.
                    if (!playing.HasValue)
                    {
                        vsJRegnm89(this.CurrentItem, false);
                        return;
                    }
                    this.Player.Pause();
                }
            }

            /// <summary>
            /// Defaults to one second, the same value the constructor assigns.
            /// </summary>
            [Bindable(true, BindingDirection.TwoWay)]
            [DefaultValue("00:00:01")]
            public TimeSpan Duration
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.yZUelSmZYJ;
                }

                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    if (this.SetProperty<TimeSpan>(ref this.yZUelSmZYJ, value, () => this.Duration, null))
                    {
                        TimeSpan progress = this.Progress;
                        TimeSpan duration = this.Duration;
                        // Whenever Duration changes, ProgressString is rebuilt from the whole
                        // hours (taken from TotalHours), the minutes and the seconds of Progress
                        // and then of Duration.
                        this.ProgressString = (string)URuUF72Xh2ZL3asr4iHJ(mCKraR2XAlY8ARyYrUUR(46130), new object[] { checked((int)qdjeyC2XV4W7KPAWVUPJ(progress.TotalHours)), progress.Minutes, progress.Seconds, checked((int)qdjeyC2XV4W7KPAWVUPJ(duration.TotalHours)), duration.Minutes, duration.Seconds });
                        // When a helper comparison of the new Duration against the value built
                        // from 1.0 holds, MediaReadyEvent is passed to another helper.
                        if (p9xBFk2XD6usvZFdT3jL(this.Duration, O86aQR2XYXTg2wwl3i2o(1.0)))
                        {
                            EtEMql2XEhT78HKVkRVp(this.MediaReadyEvent);
                        }
                    }
                }
            }

            [Bindable(true, BindingDirection.TwoWay)]
            public TimeSpan Progress
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.wMWeiABa4U;
                }

                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    // pLZRRqNyNE decides whether the new position is taken, and the player is
                    // moved only when it returns true.
                    if (pLZRRqNyNE(value))
                    {
                        VideoPlayClass videoPlayClass = this.Player;
                        if (videoPlayClass != null)
                        {
                            // Seek_Bar takes a fraction of the whole clip. For example, 30 s into
                            // a 2 min clip gives 300000000 / 1200000000 = 0.25.
                            videoPlayClass.Seek_Bar((double)this.Progress.Ticks / this.Duration.Ticks);
                        }
                    }
                }
            }

            [DefaultValue(100)]
            [Bindable(true, BindingDirection.TwoWay)]
            public int Volume
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.xBQeFOKjrE;
                }

                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    // A new volume reaches the player only if it differs from the stored one and a
                    // player is assigned; otherwise it is only stored.
                    if (this.SetProperty<int>(ref this.xBQeFOKjrE, value, () => this.Volume, null))
                    {
                        VideoPlayClass videoPlayClass = this.Player;
                        if (videoPlayClass != null)
                        {
                            videoPlayClass.audio_volume(this.Volume);
                        }
                    }
                }
            }

            [Bindable(true, BindingDirection.TwoWay)]
            public string ProgressString
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return (string)this.jCjeVyEUx1;
                }

                // The setter is private, so only code inside this class can change the text, which
                // is stored as object.
                private set
                {
                    this.SetProperty<object>(ref this.jCjeVyEUx1, value, () => this.ProgressString, null);
                }
            }

            [Bindable(true, BindingDirection.TwoWay)]
            [DefaultValue(true)]
            public bool IsLoop
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.lOJeBiYUIF;
                }

                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    // IsLoop only stores the flag through SetProperty; this setter makes no player
                    // call.
                    this.SetProperty<bool>(ref this.lOJeBiYUIF, value, () => this.IsLoop, null);
                }
            }

            [Bindable(true, BindingDirection.TwoWay)]
            public bool EditWatermarks
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.tBteCf4tLR;
                }

                // Synchronized locks on this instance, so concurrent EditWatermarks writes run one
                // at a time.
                [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
                set
                {
                    if (this.SetProperty<bool>(ref this.tBteCf4tLR, value, () => this.EditWatermarks, null))
                    {
                        // On a real change, the mask and the new flag are passed to a helper.
                        WUL7qc2XReu6vGfpkTO6(this.WatermarkMask, this.EditWatermarks);
                    }
                }
            }
        }
    }
}
