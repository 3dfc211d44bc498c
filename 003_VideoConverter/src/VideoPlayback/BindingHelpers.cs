/*
 * Registers a PictureBox with its own MediaPlayerViewModel and binds its optional companion
 * controls to that model. BindPreview builds the model, wires the controls' data bindings, click
 * handlers and a throttled change stream, and records the pair in a shared concurrent dictionary.
 * The other public methods build a PictureKey from a PictureBox, look up the registered model in
 * that dictionary and read or change its state. A PictureBox must go through BindPreview before
 * the lookups can find anything; until then they return null or do nothing.
 */
using System;
using System.Collections.Concurrent;
using System.ComponentModel;
using System.Reactive;
using System.Reactive.Linq;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows.Forms;

using VideoConverter;
using AssemConverter.Media.FFMpeg;
using Framework.SystemEx;
using VideoConverter.Controls;

namespace VideoPlayback
{
    /// <summary>
    /// Регистрация PictureBox и привязка элементов управления просмотром к модели проигрывателя
    /// </summary>
    internal static partial class BindingHelpers
    {
        /// <summary>
        /// Регистрация экземпляров
        /// </summary>
        static readonly ConcurrentDictionary<PictureKey, MediaPlayerViewModel> StateByPictureBox = new ConcurrentDictionary<PictureKey, MediaPlayerViewModel>();

        static readonly object SyncGate = new AutoResetEvent(true);
        static readonly object SyncRoot = GetLogger(GetTypeFromHandle(typeof(BindingHelpers).TypeHandle));

        public static object DefaultState;
        public static Action<PictureKey> OnKeyRemoved;
        public static object StateLock;
        public static object ViewLock;
        public static object CacheLock;
        public static Func<EventPattern<PropertyChangedEventArgs>, bool> IsPlayingChanged;
        public static Func<IObservable<EventPattern<PropertyChangedEventArgs>>, IObservable<EventPattern<PropertyChangedEventArgs>>> LastEventSelector;
        public static Func<EventPattern<PropertyChangedEventArgs>, Control> SelectControl;
        public static Func<Control, bool> IsControlReady;
        public static Action<Control> ApplyControlUpdate;

        /// <summary>
        /// Регистрация PictureBox с привязкой элементов управления к проигрывателю
        /// </summary>
        /// <param name="key">PictureKey</param>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public static void BindPreview(object key)
        {
            // The FilterSet holds the key and model for this registration, and its instance
            // methods serve as event handlers, so each bound PictureBox carries its own handler
            // state.
            var context = new FilterSet();
            context.Key = (PictureKey)key;
            context.FirstMatchFilter = null;
            context.MatchByPlayer = null;

            if (context.Key == null || context.Key.Picture == null)
                throw new ArgumentNullException((string)GetResourceText(27368));

            // A key may be registered only once; a second call for the same key throws before any
            // handler or binding is attached.
            if (StateByPictureBox.ContainsKey(context.Key))
                throw new InvalidOperationException((string)GetResourceText(27404));

            // When the picture is disposed, the hub's ReleaseUnusedPlayers runs, so players tied
            // to disposed controls can be released.
            AddDisposedHandler(context.Key.Picture, new EventHandler(BindingHub.Instance.ReleaseUnusedPlayers));
            context.Player = new MediaPlayerViewModel((PictureBox)context.Key.Picture);

            Binding binding;
            // Each companion control is optional; a null slot skips its wiring, so a caller can
            // bind any subset.
            if (context.Key.Reserved5 != null)
            {
                ((ImageCheckBox)context.Key.Reserved5).CheckedChanging += context.DisposeOtherPlayers;

                // OnPropertyChanged pushes checkbox changes to the model at once, while
                // NormalizeBoolValue converts the model value on its way back to the control.
                binding = new Binding((string)GetResourceText(27448), ReadViewModel(context.Player),
                                      (string)GetResourceText(27466), true, DataSourceUpdateMode.OnPropertyChanged);
                AddFormatHandler(binding, new ConvertEventHandler(BindingHub.Instance.NormalizeBoolValue));
                AddBinding(GetDataBindings(context.Key.Reserved5), binding);
            }

            if (context.Key.Reserved3 != null)
                AddClickHandler(context.Key.Reserved3, new EventHandler(context.ResetPlaying));

            if (context.Key.Reserved2 != null)
                AddClickHandler(context.Key.Reserved2, new EventHandler(context.SeekBackward));

            if (context.Key.Reserved1 != null)
                AddClickHandler(context.Key.Reserved1, new EventHandler(context.SeekForward));

            if (context.Key.Reserved8 != null)
            {
                // The holder's MinimumPosition of one second is used by ConvertPosition when it
                // formats the position for this control.
                var holder = new BindingHolder();
                holder.MinimumPosition = TimeSpan.FromSeconds(1);
                SetTrackBarMinimum(context.Key.Reserved8, 0);

                // DataSourceUpdateMode.Never makes this binding one-way, from model to control, so
                // moving the control never writes this property back.
                binding = new Binding((string)GetResourceText(27484), ReadViewModel(context.Player),
                                      (string)GetResourceText(27504), true, DataSourceUpdateMode.Never);
                AddFormatHandler(binding, new ConvertEventHandler(holder.ConvertPosition));
                AddBinding(GetDataBindings(context.Key.Reserved8), binding);

                // This second binding is two-way: Format converts the model value with
                // NormalizeTimeValue for display, and Parse turns the control value back with
                // NormalizeMillisecondsValue.
                binding = new Binding((string)GetResourceText(27524), ReadViewModel(context.Player),
                                      (string)GetResourceText(27538), true, DataSourceUpdateMode.OnPropertyChanged);
                AddFormatHandler(binding, new ConvertEventHandler(BindingHub.Instance.NormalizeTimeValue));
                AddParseHandler(binding, new ConvertEventHandler(BindingHub.Instance.NormalizeMillisecondsValue));
                AddBinding(GetDataBindings(context.Key.Reserved8), binding);

                // Property changes raised through the context are filtered and cut into 250 ms
                // windows, and Switch follows only the sequence built for the newest window. For
                // example, changes at 0 and 100 ms fall in the first window and one at 300 ms in
                // the next, after which only the second window's sequence is followed. Each
                // surviving event is mapped to its sender control and kept only if HasControl
                // accepts it.
                var trackBarEvents = Observable.FromEventPattern<PropertyChangedEventHandler,
                                                                 PropertyChangedEventArgs>(context.SubscribeTrackBarChanged,
                                                                                           context.UnsubscribeTrackBarChanged)
                                               .Where(BindingHub.Instance.IsTrackedPropertyChange)
                                               .Window(TimeSpan.FromMilliseconds(250))
                                               .Select(BindingHub.Instance.LastEventAsync)
                                               .Switch()
                                               .Select(BindingHub.Instance.SenderControl)
                                               .Where(BindingHub.Instance.HasControl);
                // ObserveOn the control's scheduler runs RefreshTargetControl on the control's
                // context instead of the thread that raised the change.
                trackBarEvents.ObserveOn(new ControlSchedulerEx((Control)context.Key.Reserved8))
                              .Subscribe(BindingHub.Instance.RefreshTargetControl);
            }

            if (context.Key.Reserved7 != null)
            {
                // The sixth argument is the binding's null value, shown when the model property
                // has no value.
                binding = new Binding((string)GetResourceText(27558), ReadViewModel(context.Player),
                                      (string)GetResourceText(27570), true, DataSourceUpdateMode.Never,
                                      GetResourceText(27602));
                AddBinding(GetDataBindings(context.Key.Reserved7), binding);
            }

            if (context.Key.Reserved4 != null)
            {
                binding = new Binding((string)GetResourceText(27448), ReadViewModel(context.Player),
                                      (string)GetResourceText(27644), true, DataSourceUpdateMode.OnPropertyChanged);
                AddBinding(GetDataBindings(context.Key.Reserved4), binding);
            }

            if (context.Key.Reserved6 != null)
            {
                binding = new Binding((string)GetResourceText(25356), ReadViewModel(context.Player),
                                      (string)GetResourceText(25356), true, DataSourceUpdateMode.OnPropertyChanged);
                AddBinding(GetDataBindings(context.Key.Reserved6), binding);
            }

            // The model is recorded only after every binding succeeds, so an exception part-way
            // through leaves the key unregistered. Under the Synchronized lock no other
            // registration can run between the duplicate check and this add.
            StateByPictureBox.TryAdd(context.Key, context.Player);
        }

        /// <summary>
        /// Wraps a given PictureBox in a PictureKey, or passes null when none is given, and hands
        /// it to ReleaseResource.
        /// </summary>
        public static void ResetPreview(PictureBox pictureBox = null)
        {
            PictureKey key;
            if (pictureBox != null)
                key = new PictureKey(pictureBox);
            else
                key = null;
            ReleaseResource(key);
        }

        /// <summary>
        /// Accepts any value and does nothing with it.
        /// </summary>
        public static void Ignore(object value)
        {
        }

        /// <summary>
        /// По конкретному контролу PictureBox находим проигрыватель в коллекции и
        /// передаём ему convertTask
        /// </summary>
        /// <param name="pb">Контрол PictureBox</param>
        /// <param name="convertTask">ConvertTask</param>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public static void ApplyToState(object pb, object convertTask)
        {
            // Both arguments are required; a PictureBox that was never registered is silently
            // ignored rather than treated as an error.
            if (pb == null)
                throw new ArgumentNullException("pb");
            if (convertTask == null)
                throw new ArgumentNullException((string)GetResourceText(27660));

            MediaPlayerViewModel ppb;
            if (!StateByPictureBox.TryGetValue(new PictureKey((PictureBox)pb), out ppb))
                return;
            if (ppb == null)
                return;

            // The task is queued on the player that is registered for this PictureBox.
            EnqueueConvertTask(ppb, convertTask);
        }

        /// <summary>
        /// Stores the page as the player's task item even when it is null; a null page then returns
        /// without touching playback.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public static void UpdatePlayingState(object pb, object page, bool forced = false)
        {
            if (pb == null)
                throw new ArgumentNullException("pb");

            MediaPlayerViewModel ppb;
            if (!StateByPictureBox.TryGetValue(new PictureKey((PictureBox)pb), out ppb))
                return;
            if (ppb == null)
                return;

            SetTaskItem(ppb, page);

            if (page == null)
                return;
            // When forced, Playing goes through null before true, so the property changes twice
            // even if it already held true, letting any change handler see a fresh transition to
            // playing.
            if (forced)
            {
                ppb.Playing = null;
                ppb.Playing = true;
            }
        }

        /// <summary>
        /// По конкретному контролу PictureBox находим индекс в коллекции и
        /// возвращаем связанный TaskItem
        /// </summary>
        /// <param name="pb">Контрол PictureBox</param>
        /// <returns>TaskItem</returns>
        public static TaskItem GetTaskItem(object pb)
        {
            // Returns null for an unregistered PictureBox or an empty entry; otherwise it casts
            // the model's subscription source to TaskItem.
            TaskItem taskItem;

            if (pb == null)
                throw new ArgumentNullException("pb");

            // This getter is not Synchronized; the lookup itself goes through the concurrent
            // dictionary.
            MediaPlayerViewModel ppb;
            if (!StateByPictureBox.TryGetValue(new PictureKey((PictureBox)pb), out ppb) || ppb == null)
                taskItem = null;
            else
                taskItem = (TaskItem)GetSubscriptionSource(ppb);
            return taskItem;
        }

        public static void SetPlaying(object pb, bool? isPlaying)
        {
            if (pb == null)
                throw new ArgumentNullException("pb");

            // A null isPlaying is passed through unchanged, so callers can put the model into its
            // third, unset state; an unknown PictureBox is ignored.
            MediaPlayerViewModel ppb;
            if (StateByPictureBox.TryGetValue(new PictureKey((PictureBox)pb), out ppb))
                if (ppb != null)
                    ppb.Playing = isPlaying;
        }

        /// <summary>
        /// По конкретному контролу PictureBox находим индекс в коллекции и
        /// возвращаем ConvertTask
        /// </summary>
        /// <param name="pb">Контрол PictureBox</param>
        /// <returns>ConvertTask</returns>
        public static ConvertTask GetConvertTask(object pb)
        {
            // Same lookup pattern as GetTaskItem, reading the model's directory value as a
            // ConvertTask.
            ConvertTask convertTask;
            if (pb == null)
                throw new ArgumentNullException("pb");

            MediaPlayerViewModel ppb;
            if (!StateByPictureBox.TryGetValue(new PictureKey((PictureBox)pb), out ppb) || ppb == null)
                convertTask = null;
            else
                convertTask = (ConvertTask)GetDirectoryValue(ppb);
            return convertTask;
        }

        public static VideoPlayClass GetVideoPlayClass(object pb)
        {
            // Same lookup pattern, reading the model's cached value as a VideoPlayClass.
            VideoPlayClass videoPlayClass;
            if (pb == null)
                throw new ArgumentNullException("pb");

            MediaPlayerViewModel ppb;
            if (!StateByPictureBox.TryGetValue(new PictureKey((PictureBox)pb), out ppb) || ppb == null)
                videoPlayClass = null;
            else
                videoPlayClass = (VideoPlayClass)GetCachedValue(ppb);
            return videoPlayClass;
        }
    }
}
