/*
 * Event handlers, binding converters and Rx pipeline steps that tie WinForms controls to the media
 * player view models held in StateByPictureBox. FilterSet handles a check box click for its own
 * Key. It refuses the selection when that key has nothing to play, and otherwise resets every
 * other player. It also forwards seek, reset and track bar subscription calls. BindingHub exposes
 * one static Instance whose methods serve as converters and pipeline steps, turning nullable
 * TimeSpan and bool values into ints and bools for controls and back, with negative times clamped
 * to zero.
 */
using Framework;
using Framework.Extension;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reactive;
using System.Reactive.Linq;
using System.Windows.Forms;
using VideoConverter.Controls;
using VideoConverter.Controls.Custom;

namespace VideoPlayback
{
    internal static partial class BindingHelpers
    {
        internal sealed partial class FilterSet
        {
            internal void DisposeOtherPlayers(object sender, HandledEventArgs args)
            {
                ImageCheckBox checkBox = sender as ImageCheckBox;
                // Only an unchecked box is handled; a null sender or an already checked box leaves
                // args untouched.
                if (checkBox == null || checkBox.Checked)
                {
                    return;
                }

                // The delegate is built from IsTargetKey on first use and stored in the cached
                // fields, so later calls reuse it instead of allocating a new one.
                Func<KeyValuePair<PictureKey, MediaPlayerViewModel>, bool> targetFilter = FirstMatchFilter ?? (FirstMatchFilter = FirstMatchFilterCache ?? (FirstMatchFilterCache = IsTargetKey));
                // When no key matches, FirstOrDefault yields a default pair whose Value is null,
                // which the next check treats as nothing to play.
                KeyValuePair<PictureKey, MediaPlayerViewModel> entry = StateByPictureBox.FirstOrDefault(targetFilter);
                // A selection is refused and marked handled when the clicked key has no view
                // model, or the view model has neither a current task nor a task item,
                // so there is nothing to play.
                if ((object)entry.Value == null || (entry.Value.GetCurrentTask() == null && entry.Value.GetTaskItem() == null))
                {
                    args.Handled = true;
                    return;
                }

                // Every entry except this set's Key gets ResetPlayer(true) through StopPlayback,
                // while the selected entry is left alone.
                Func<KeyValuePair<PictureKey, MediaPlayerViewModel>, bool> otherFilter = MatchByPlayer ?? (MatchByPlayer = MatchNone ?? (MatchNone = IsOtherKey));
                Action<KeyValuePair<PictureKey, MediaPlayerViewModel>> stopAction = BindingHub.DisposePlayerAction ?? (BindingHub.DisposePlayerAction = BindingHub.Instance.StopPlayback);
                IEnumerableExt.ForEach(StateByPictureBox.Where(otherFilter), stopAction);
            }

            internal bool IsTargetKey(KeyValuePair<PictureKey, MediaPlayerViewModel> pair)
            {
                return pair.Key == Key;
            }

            internal bool IsOtherKey(KeyValuePair<PictureKey, MediaPlayerViewModel> pair)
            {
                return pair.Key != Key;
            }

            internal void ResetPlaying(object sender, EventArgs args)
            {
                Player.Playing = null;
            }

            internal void SeekBackward(object sender, EventArgs args)
            {
                // Passes -5 to SeekBy; SeekForward passes +5, so the two handlers step the same
                // distance in opposite directions.
                Player.SeekBy(-5);
            }

            internal void SeekForward(object sender, EventArgs args)
            {
                Player.SeekBy(5);
            }

            /// <summary>
            /// Key.Reserved8 must hold a CustTrackBar, or the cast throws InvalidCastException;
            /// removal in UnsubscribeTrackBarChanged only works with the same handler instance that
            /// was added.
            /// </summary>
            internal void SubscribeTrackBarChanged(PropertyChangedEventHandler h)
            {
                ((CustTrackBar)Key.Reserved8).PropertyChanged += h;
            }

            internal void UnsubscribeTrackBarChanged(PropertyChangedEventHandler h)
            {
                ((CustTrackBar)Key.Reserved8).PropertyChanged -= h;
            }
        }

        internal sealed class BindingHolder
        {
            public TimeSpan MinimumPosition;

            /// <summary>
            /// Turns a nullable TimeSpan into whole milliseconds, with null falling back to
            /// MinimumPosition and smaller values raised to it; with MinimumPosition at 2 s, 1 s
            /// gives 2000 and 3.5 s gives 3500. A value that is not a TimeSpan fails the unboxing
            /// cast.
            /// </summary>
            internal void ConvertPosition(object sender, ConvertEventArgs args)
            {
                args.Value = Convert.ToInt32(MathExt.Clamp((TimeSpan?)args.Value ?? MinimumPosition, MinimumPosition, TimeSpan.MaxValue).TotalMilliseconds);
            }
        }

        [Serializable]
        internal sealed class BindingHub
        {
            /// <summary>
            /// Created once by the static constructor; the cached delegates below that are assigned
            /// in this code are bound to it.
            /// </summary>
            public static readonly BindingHub Instance;

            /// <summary>
            /// These static delegate fields start null; ReleaseUnusedPlayers and
            /// DisposeOtherPlayers fill RemoveKeyAction and DisposePlayerAction on first use with
            /// method groups of Instance, and later calls reuse them.
            /// </summary>
            public static Action<PictureKey> RemoveKeyAction;

            public static EventHandler ClosingHandler;

            public static Action<KeyValuePair<PictureKey, MediaPlayerViewModel>> DisposePlayerAction;

            public static ConvertEventHandler PositionChangedHandler;

            public static ConvertEventHandler VolumeChangedHandler;

            public static ConvertEventHandler RateChangedHandler;

            public static Func<EventPattern<PropertyChangedEventArgs>, bool> IsControlEvent;

            public static Func<IObservable<EventPattern<PropertyChangedEventArgs>>, IObservable<EventPattern<PropertyChangedEventArgs>>> LastControlEvents;

            public static Func<EventPattern<PropertyChangedEventArgs>, Control> ControlFromPattern;

            public static Func<Control, bool> IsNonNullControl;

            public static Action<Control> RefreshControlAction;

            public static Action<MediaPlayerViewModel> StopPlayerAction;

            static BindingHub()
            {
                Instance = new BindingHub();
            }

            /// <summary>
            /// Removes and disposes each player whose key is accepted by IsPreviewKey of a
            /// PictureContext built around the sending PictureBox; any other sender does nothing.
            /// </summary>
            internal void ReleaseUnusedPlayers(object sender, EventArgs args)
            {
                PictureContext context = new PictureContext();
                context.PreviewBox = sender as PictureBox;
                if (context.PreviewBox == null)
                {
                    return;
                }

                IEnumerable<PictureKey> keys = StateByPictureBox.Keys.Where(context.IsPreviewKey);
                Action<PictureKey> removeAction = RemoveKeyAction ?? (RemoveKeyAction = Instance.RemoveAndDispose);
                IEnumerableExt.ForEach(keys, removeAction);
            }

            internal void RemoveAndDispose(PictureKey key)
            {
                MediaPlayerViewModel server;
                // Disposal follows a successful removal only, so a key already taken out by an
                // earlier call is not disposed a second time.
                if (StateByPictureBox.TryRemove(key, out server))
                {
                    server.Dispose();
                }
            }

            internal void StopPlayback(KeyValuePair<PictureKey, MediaPlayerViewModel> pair)
            {
                pair.Value.ResetPlayer(true);
            }

            internal void NormalizeBoolValue(object sender, ConvertEventArgs args)
            {
                // A null value becomes false so a bool binding never receives null.
                args.Value = (bool?)args.Value ?? false;
            }

            internal void NormalizeTimeValue(object sender, ConvertEventArgs args)
            {
                // Null becomes zero and negative spans are raised to zero before conversion, so -2
                // s gives 0 and 1.25 s gives 1250; Convert.ToInt32 throws OverflowException past
                // Int32.MaxValue milliseconds.
                args.Value = Convert.ToInt32(MathExt.Clamp((TimeSpan?)args.Value ?? TimeSpan.Zero, TimeSpan.Zero, TimeSpan.MaxValue).TotalMilliseconds);
            }

            internal void NormalizeMillisecondsValue(object sender, ConvertEventArgs args)
            {
                // Reverse of NormalizeTimeValue: an int of milliseconds becomes a TimeSpan with
                // negatives clamped to zero, so -300 gives TimeSpan.Zero and 1500 gives 1.5 s.
                args.Value = MathExt.Clamp(TimeSpan.FromMilliseconds(Convert.ToInt32(args.Value)), TimeSpan.Zero, TimeSpan.MaxValue);
            }

            internal bool IsTrackedPropertyChange(EventPattern<PropertyChangedEventArgs> pattern)
            {
                // Accepts only Control senders reporting Tag, Value or Checked, compared ignoring
                // case, so "value" also passes.
                return pattern.Sender is Control && new string[]
                {
                    "Tag",
                    "Value",
                    "Checked"
                }.Contains(pattern.EventArgs.PropertyName, StringComparer.OrdinalIgnoreCase);
            }

            internal IObservable<EventPattern<PropertyChangedEventArgs>> LastEventAsync(IObservable<EventPattern<PropertyChangedEventArgs>> observable)
            {
                // LastOrDefaultAsync emits only when the source completes, yielding the last event
                // or null if none arrived; SenderControl and HasControl then handle that null.
                return observable.LastOrDefaultAsync();
            }

            internal Control SenderControl(EventPattern<PropertyChangedEventArgs> pattern)
            {
                return (pattern == null ? null : pattern.Sender) as Control;
            }

            internal bool HasControl(Control control)
            {
                return control != null;
            }

            internal void RefreshTargetControl(Control control)
            {
                // Refresh invalidates the control and repaints it at once rather than waiting for
                // the next paint message.
                control.Refresh();
            }

            internal void StopPlayer(MediaPlayerViewModel server)
            {
                // Same reset as StopPlayback, but taking the view model directly instead of a
                // dictionary pair.
                server.ResetPlayer(true);
            }
        }
    }
}
