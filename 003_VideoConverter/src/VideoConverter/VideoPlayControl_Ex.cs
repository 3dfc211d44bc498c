/*
 * Wires VideoPlayControl instances to VideoPlayer objects and keeps each pairing in a shared
 * dictionary keyed by the control. Attach creates the player and connects the control's optional
 * buttons, check boxes, position bar, progress control and status label to it through event
 * handlers and data bindings. The other methods look a player up by building a VideoPlayControl
 * from a PictureBox and then read or set its properties. Attach must run first for a control,
 * because until then the lookups find nothing and return null or do nothing.
 */
using System;
using System.Collections.Concurrent;
using System.ComponentModel;
using System.Reactive;
using System.Reactive.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using AssemConverter.Media.FFMpeg;
using VideoConverter.Controls;
using Framework.SystemEx;

namespace VideoConverter
{
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    static internal partial class VideoPlayControl_Ex
    {
        /// <summary>
        /// Holds the player for each attached control. It is filled only by Attach, and every
        /// lookup below builds a fresh VideoPlayControl from a PictureBox as its key.
        /// </summary>
        static ConcurrentDictionary<VideoPlayControl, VideoPlayer> players;

        static object playerLock;
        static object moduleType;

        public static object UserState;
        public static Action<VideoPlayControl> PlayerReleased;
        public static object PlaybackContext;
        public static object ConversionContext;
        public static object PreviewContext;
        public static Func<EventPattern<PropertyChangedEventArgs>, bool> PositionFilter;
        public static Func<IObservable<EventPattern<PropertyChangedEventArgs>>, IObservable<EventPattern<PropertyChangedEventArgs>>> WindowSelector;
        public static Func<EventPattern<PropertyChangedEventArgs>, Control> SenderSelector;
        public static Func<Control, bool> ControlFilter;
        public static Action<Control> ControlRefresher;

        static VideoPlayControl_Ex()
        {
            players = new ConcurrentDictionary<VideoPlayControl, VideoPlayer>();
            playerLock = new System.Threading.AutoResetEvent(true);
            moduleType = typeof(VideoPlayControl_Ex);
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public static void Attach(object parent)
        {
            // A null parent casts to null and is caught by the check below. An object of another
            // type throws InvalidCastException here instead.
            var control = (VideoPlayControl)parent;
            if (control == null)
            {
                throw new ArgumentNullException("VideoConverter.VideoPreviewForm");
            }

            if (control.DisplayPane == null)
            {
                throw new ArgumentNullException("VideoConverter.VideoPreviewForm");
            }

            // A control can be attached once. The check and the TryAdd at the end both run inside
            // this synchronized method, so other synchronized callers see them as one step.
            if (players.ContainsKey(control))
            {
                throw new InvalidOperationException("Не указан файл для проигрывания");
            }

            var display = (PictureBox)control.DisplayPane;
            // Invalidate makes the picture box repaint at its new size.
            display.Resize += (sender, args) => ((Control)sender).Invalidate();
            var player = new VideoPlayer(display);

            if (control.MuteCheckBox != null)
            {
                ((ImageCheckBox)control.MuteCheckBox).CheckedChanging += (sender, args) =>
                {
                    // CheckedChanging runs before Checked flips, so the old value is negated. For
                    // example, an unchecked box sets Muted to true.
                    player.Muted = !((ImageCheckBox)control.MuteCheckBox).Checked;
                };

                var w2 = new Binding("Checked", player, "Muted", true, DataSourceUpdateMode.OnPropertyChanged);
                // Equals(args.Value, true) turns a null or non-bool Muted into false rather than
                // failing the conversion.
                w2.Format += (sender, args) => args.Value = Equals(args.Value, true);
                control.MuteCheckBox.DataBindings.Add(w2);
            }

            if (control.PlayButton != null)
            {
                control.PlayButton.Click += (sender, args) => player.Playing = true;
            }

            if (control.PauseButton != null)
            {
                control.PauseButton.Click += (sender, args) => player.Playing = false;
            }

            if (control.StopButton != null)
            {
                // Stop sets Playing to null, the third state beside true (play) and false (pause).
                control.StopButton.Click += (sender, args) => player.Playing = null;
            }

            if (control.PositionBar != null)
            {
                control.PositionBar.Minimum = 0;

                // DataSourceUpdateMode.Never makes this binding read-only, from player to control.
                var w4 = new Binding("Enabled", player, "ConvertTask", true, DataSourceUpdateMode.Never);
                // The bar is enabled only while ConvertTask is null, so it cannot be dragged while
                // a conversion task is set.
                w4.Format += (sender, args) => args.Value = args.Value == null;
                control.PositionBar.DataBindings.Add(w4);

                var position = new Binding("Value", player, "Position", true, DataSourceUpdateMode.OnPropertyChanged);
                // The TimeSpan is cut down to whole seconds for the bar. For example, 90.7 s
                // becomes 90.
                position.Format += (sender, args) => args.Value = (int)((TimeSpan)args.Value).TotalSeconds;
                // This goes the other way, from bar to player. A bar value of 90 becomes a
                // TimeSpan of 90 seconds.
                position.Parse += (sender, args) => args.Value = TimeSpan.FromSeconds(Convert.ToDouble(args.Value));
                control.PositionBar.DataBindings.Add(position);

                // Turns the player's PropertyChanged event into an observable. It subscribes to
                // the event when the pipeline is subscribed and unsubscribes when the pipeline is
                // disposed.
                var s = Observable.FromEventPattern<PropertyChangedEventHandler, PropertyChangedEventArgs>(
                    handler => player.PropertyChanged += handler,
                    handler => player.PropertyChanged -= handler);

                // Only Position changes pass. They are then grouped into consecutive 250 ms
                // windows.
                var x = Observable.Window(Observable.Where(s, e =>
                {
                    return e.EventArgs.PropertyName == "Position";
                }), TimeSpan.FromMilliseconds(250d));
                // Switch flattens the windows back into one stream, always following the newest
                // window.
                var y = Observable.Switch(Observable.Select(x, xx =>
                {
                    return xx;
                }));

                var z = Observable.Select(y, e =>
                {
                    // The event sender is cast to Control. If the sender is not a Control, the
                    // cast throws inside the pipeline.
                    return (Control)e.Sender;
                });
                // Null and disposed controls are dropped before Refresh is called. Delivery is
                // scheduled through ControlSchedulerEx, which is built on the position bar.
                var cw = Observable.ObserveOn(Observable.Where(z, c =>
                {
                    return c != null && !c.IsDisposed;
                }), new ControlSchedulerEx((Control)control.PositionBar));
                // The subscription is not stored, so this method keeps no handle for disposing it.
                ObservableExtensions.Subscribe(cw, c =>
                {
                    c.Refresh();
                });
            }

            if (control.ProgressControl != null)
            {
                // The number is formatted with "0.0", one decimal place. Like the Enabled binding,
                // it never writes back to the player.
                var w5 = new Binding("Value", player, "ConvertTask.**", true, DataSourceUpdateMode.Never, "0.0");
                control.ProgressControl.DataBindings.Add(w5);
            }

            if (control.PlayCheckBox != null)
            {
                // The two-way binding lets the check box both show and set Playing.
                var w3 = new Binding("Checked", player, "Playing", true, DataSourceUpdateMode.OnPropertyChanged);
                control.PlayCheckBox.DataBindings.Add(w3);
            }

            if (control.StatusLabel != null)
            {
                var status = new Binding("Text", player, "Text", true, DataSourceUpdateMode.OnPropertyChanged);
                control.StatusLabel.DataBindings.Add(status);
            }

            // The player becomes visible to the lookup methods only after all wiring above is
            // done.
            players.TryAdd(control, player);
        }

        public static void Release(PictureBox a = null)
        {
            VideoPlayControl e = null;
            if (a != null)
            {
                // With no PictureBox, null is passed on to Detach.
                e = new VideoPlayControl(a);
            }

            Detach(e);
        }

        public static void Reset(object a)
        {
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public static void SetControl(object a, object e)
        {
            if (a == null)
            {
                throw new ArgumentNullException("parent");
            }

            if (e == null)
            {
                throw new ArgumentNullException("ctrl");
            }

            // The key is a new VideoPlayControl built from the PictureBox. An unknown control, or
            // a stored null, leaves Ctrl unchanged.
            if (players.TryGetValue(new VideoPlayControl((PictureBox)a), out VideoPlayer g) && g != null)
            {
                g.Ctrl = e;
            }
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public static void Open(object a, object e, bool autoPlay = false)
        {
            if (a == null)
            {
                throw new ArgumentNullException("parent");
            }

            if (players.TryGetValue(new VideoPlayControl((PictureBox)a), out VideoPlayer g) && g != null)
            {
                // Source is set even when e is null.
                g.Source = e;
                if (e != null && autoPlay)
                {
                    // Playing is set to null and then to true, the Stop value followed by the Play
                    // value. A file that was already playing therefore goes through stop before
                    // playing again.
                    g.Playing = null;
                    g.Playing = true;
                }
            }
        }

        public static VideoConverter.TaskItem GetTaskItem(object a)
        {
            VideoConverter.TaskItem e;
            if (a == null)
            {
                throw new ArgumentNullException("parent");
            }

            // Returns null when no player is registered for the PictureBox.
            if (players.TryGetValue(new VideoPlayControl((PictureBox)a), out VideoPlayer g) && g != null)
            {
                e = g.TaskItem;
            }
            else
            {
                e = null;
            }
            return e;
        }

        /// <summary>
        /// This method is not synchronized. It relies on the concurrent dictionary for a
        /// thread-safe read, and an unknown control is ignored.
        /// </summary>
        public static void SetPlaying(object a, bool? e)
        {
            if (a == null)
            {
                throw new ArgumentNullException("parent");
            }

            if (players.TryGetValue(new VideoPlayControl((PictureBox)a), out VideoPlayer g))
            {
                if (g != null)
                {
                    g.Playing = e;
                }
            }
        }

        public static ConvertTask GetConvertTask(object a)
        {
            ConvertTask e;

            if (a == null)
            {
                throw new ArgumentNullException("parent");
            }

            // Returns null when no player is registered. Otherwise it returns the player's current
            // task, which may itself be null.
            if (players.TryGetValue(new VideoPlayControl((PictureBox)a), out VideoPlayer g) && g != null)
            {
                e = g.ConvertTask;
            }
            else
            {
                e = null;
            }
            return e;
        }

        public static VideoPlayClass GetPlayClass(object a)
        {
            VideoPlayClass e;

            if (a == null)
            {
                throw new ArgumentNullException("parent");
            }

            // Like the other getters, this returns null for an unregistered control rather than
            // throwing.
            if (players.TryGetValue(new VideoPlayControl((PictureBox)a), out VideoPlayer g) && g != null)
            {
                e = g.PlayClass;
            }
            else
            {
                e = null;
            }

            return e;
        }

    }

}
