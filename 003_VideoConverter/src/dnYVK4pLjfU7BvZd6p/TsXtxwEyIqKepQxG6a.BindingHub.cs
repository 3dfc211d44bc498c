/*
 * Event handlers and binding converters that tie checkbox, track-bar, picture-box and playback
 * controls to the shared collection oETGg14W3a, whose values are v4infCwnk7h7oTMH7f objects. cf
 * works on one entry keyed by its field up: it cancels a check when that entry has nothing to
 * offer, and otherwise calls yD4RryJNpa(true) on every other entry. cg and ch supply
 * ConvertEventHandler bodies that turn nullable TimeSpan and bool values into non-null ones,
 * moving time values between TimeSpan and whole milliseconds. ch also supplies Rx pipeline steps
 * that pick out playback property changes and refresh the control that raised them. Predicate and
 * action delegates are built on first use and kept in fields, so later calls reuse the same
 * instance.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reactive;
using System.Reactive.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Framework.Extension;
using VideoConverter.Controls;
using VideoConverter.Controls.Custom;

namespace dnYVK4pLjfU7BvZd6p
{
    internal sealed partial class TsXtxwEyIqKepQxG6a
    {
        internal sealed partial class cf
        {
            /// <summary>
            /// Runs while a checkbox is about to change; an ImageCheckBox that is already checked
            /// is left alone, so only unchecked-to-checked changes reach the rest of the method.
            /// </summary>
            internal void uu(object sender, HandledEventArgs args)
            {
                ImageCheckBox checkBox = sender as ImageCheckBox;
                if (checkBox == null || checkBox.Checked)
                {
                    return;
                }

                // Builds the match-on-up predicate once, keeps it in us, and copies it into uo;
                // later calls reuse the same delegate.
                if (uo == null)
                {
                    if (us == null)
                    {
                        us = uv;
                    }

                    uo = us;
                }

                // When no key equals up, FirstOrDefault gives the default pair, whose Value is
                // null, so that case takes the same cancel branch below.
                KeyValuePair<jjfTRM9ReWcFirDHC1, v4infCwnk7h7oTMH7f> selected = oETGg14W3a.FirstOrDefault(uo);
                // An entry is usable when at least one of its two read methods returns non-null;
                // if both are null, Handled is set so the control can refuse the check.
                if (selected.Value == null
                    || (ReadFirstValue(selected.Value) == null && ReadSecondValue(selected.Value) == null))
                {
                    SetHandled(args, true);
                    return;
                }

                if (uq == null)
                {
                    if (ut == null)
                    {
                        ut = uw;
                    }

                    uq = ut;
                }

                // Every pair except the selected one; ch.vt calls yD4RryJNpa(true) on each, so the
                // selected entry is the only one not acted on here.
                IEnumerable<KeyValuePair<jjfTRM9ReWcFirDHC1, v4infCwnk7h7oTMH7f>> others = oETGg14W3a.Where(uq);
                if (op.akpp == null)
                {
                    if (ch.vh == null)
                    {
                        ch.vh = ch.ve.vt;
                    }

                    op.akpp = ch.vh;
                }

                others.ForEach(op.akpp);
            }

            /// <summary>
            /// Predicate for uo: compares keys with ==, so the match depends on how
            /// jjfTRM9ReWcFirDHC1 defines equality.
            /// </summary>
            internal bool uv(KeyValuePair<jjfTRM9ReWcFirDHC1, v4infCwnk7h7oTMH7f> pair)
            {
                return pair.Key == up;
            }

            internal bool uw(KeyValuePair<jjfTRM9ReWcFirDHC1, v4infCwnk7h7oTMH7f> pair)
            {
                return pair.Key != up;
            }

            /// <summary>
            /// Clears Playing by setting it to null rather than to false.
            /// </summary>
            internal void ux(object sender, EventArgs args)
            {
                v4infCwnk7h7oTMH7f e = ur;
                bool? a;
                a = null;
                e.Playing = a;
            }

            /// <summary>
            /// Calls ACRRvpydLh on ur with -5; uz below passes +5 for the opposite step.
            /// </summary>
            internal void uy(object sender, EventArgs args)
            {
                ur.ACRRvpydLh(-5);
            }

            internal void uz(object sender, EventArgs args)
            {
                ur.ACRRvpydLh(5);
            }

            /// <summary>
            /// Subscribes a handler to the track bar's PropertyChanged; vb removes the same
            /// handler, and the pair has the add and remove handler shape.
            /// </summary>
            internal void va(PropertyChangedEventHandler h)
            {
                ((CustTrackBar) up.heIRdfmXKr).PropertyChanged += h;
            }

            internal void vb(PropertyChangedEventHandler h)
            {
                ((CustTrackBar) up.heIRdfmXKr).PropertyChanged -= h;
            }

            internal static object ReadFirstValue(object a)
            {
                return ((v4infCwnk7h7oTMH7f) a).ejme2XZN1s();
            }

            internal static object ReadSecondValue(object a)
            {
                return ((v4infCwnk7h7oTMH7f) a).O2eR1wTMi9();
            }

            internal static void SetHandled(object a, bool e)
            {
                ((HandledEventArgs) a).Handled = e;
            }
        }

        /// <summary>
        /// Converter whose lower bound is the field vc instead of zero.
        /// </summary>
        internal sealed class cg
        {
            public TimeSpan vc;

            /// <summary>
            /// A null TimeSpan becomes vc. The value is then clamped to at least vc and stored as
            /// int milliseconds. Example: with vc = 2 s, a value of 500 ms gives 2000 and null
            /// gives 2000. Above int.MaxValue milliseconds (about 24.8 days), Convert.ToInt32
            /// throws OverflowException.
            /// </summary>
            internal void vd(object sender, ConvertEventArgs args)
            {
                ConvertEventArgs g = args;
                TimeSpan? a = (TimeSpan?) GetConvertValue(args);
                TimeSpan  h;
                if (!a.HasValue)
                {
                    h = vc;
                }
                else
                {
                    h = a.GetValueOrDefault();
                }

                TimeSpan e = h.Clamp(vc, TimeSpan.MaxValue);
                SetConvertValue(g, ToInt32(e.TotalMilliseconds));
            }

            internal static object GetConvertValue(object a)
            {
                return ((ConvertEventArgs) a).Value;
            }

            /// <summary>
            /// Convert.ToInt32 rounds to the nearest integer and sends halves to the even number,
            /// so 1.5 gives 2 and 2.5 also gives 2.
            /// </summary>
            internal static int ToInt32(double a)
            {
                return Convert.ToInt32(a);
            }

            internal static void SetConvertValue(object a, object e)
            {
                ((ConvertEventArgs) a).Value = e;
            }
        }

        /// <summary>
        /// A single shared instance, ve, supplies the instance methods behind the static delegate
        /// fields below; the delegates are filled in the first time they are used.
        /// </summary>
        [Serializable]
        internal sealed class ch
        {
            public static readonly ch      ve;
            public static Action<jjfTRM9ReWcFirDHC1> vf;

            public static EventHandler vg;

            public static Action<KeyValuePair<jjfTRM9ReWcFirDHC1, v4infCwnk7h7oTMH7f>> vh;

            public static ConvertEventHandler vi;

            public static ConvertEventHandler vj;

            public static ConvertEventHandler vk;

            public static Func<EventPattern<PropertyChangedEventArgs>, bool>
                                                                   vl;

            public static Func<IObservable<EventPattern<PropertyChangedEventArgs>>, IObservable<EventPattern<PropertyChangedEventArgs>>>
                vm;

            public static Func<EventPattern<PropertyChangedEventArgs>, Control>
                vn;

            public static Func<Control, bool> vo;

            public static Action<Control> vp;

            public static Action<v4infCwnk7h7oTMH7f> vq;

            static ch()
            {
                ve = new ch();
            }

            /// <summary>
            /// Removes every key that the closure's un predicate accepts for the PictureBox that
            /// raised the event, and disposes each removed value through vs. A sender that is not a
            /// PictureBox does nothing.
            /// </summary>
            internal void vr(object sender, EventArgs args)
            {
                ce closure = new ce();
                closure.um = sender as PictureBox;
                if (closure.um == null)
                {
                    return;
                }

                IEnumerable<jjfTRM9ReWcFirDHC1> i = oETGg14W3a.Keys.Where(closure.un);
                Action<jjfTRM9ReWcFirDHC1> m;
                if (vf != null)
                {
                    m = vf;
                }
                else
                {
                    m  = ve.vs;
                    vf = m;
                }

                i.ForEach(m);
            }

            /// <summary>
            /// Disposes only when this call performed the removal; a key that is already gone is
            /// skipped, so no value is disposed twice on this path.
            /// </summary>
            internal void vs(jjfTRM9ReWcFirDHC1 key)
            {
                v4infCwnk7h7oTMH7f a;
                if (oETGg14W3a.TryRemove(key, out a))
                {
                    DisposeServer(a);
                }
            }

            internal void vt(KeyValuePair<jjfTRM9ReWcFirDHC1, v4infCwnk7h7oTMH7f> pair)
            {
                pair.Value.yD4RryJNpa(true);
            }

            /// <summary>
            /// Maps a nullable bool to a plain bool, so null becomes false.
            /// </summary>
            internal void vu(object sender, ConvertEventArgs args)
            {
                ConvertEventArgs e = args;
                bool?            a = (bool?) GetConvertValue(args);
                bool             g;
                if (!a.HasValue)
                {
                    g = false;
                }
                else
                {
                    g = a.GetValueOrDefault();
                }

                SetConvertValue(e, g);
            }

            /// <summary>
            /// Same as cg.vd but with a floor of zero: null becomes zero and -3 s becomes 0, while
            /// 1.5 s becomes 1500.
            /// </summary>
            internal void vv(object sender, ConvertEventArgs args)
            {
                ConvertEventArgs g = args;
                TimeSpan?        a = (TimeSpan?) GetConvertValue(args);
                TimeSpan         h;
                if (!a.HasValue)
                {
                    h = TimeSpan.Zero;
                }
                else
                {
                    h = a.GetValueOrDefault();
                }

                TimeSpan e = h.Clamp(TimeSpan.Zero, TimeSpan.MaxValue);
                SetConvertValue(g, ToInt32(e.TotalMilliseconds));
            }

            /// <summary>
            /// Reverse direction, from milliseconds back to a TimeSpan clamped at zero. Example:
            /// 1500 becomes 00:00:01.5 and -20 becomes TimeSpan.Zero. GetObjectValue copies a boxed
            /// value type before Convert reads it.
            /// </summary>
            internal void vw(object sender, ConvertEventArgs args)
            {
                SetConvertValue(args, FromMilliseconds(ToInt32(GetObjectValue(GetConvertValue(args)))).Clamp(TimeSpan.Zero, TimeSpan.MaxValue));
            }

            /// <summary>
            /// Keeps only changes raised by a Control whose property is named Buffering, Playing or
            /// IsRendering, compared with ordinal case-insensitive matching; a null property name
            /// matches none of them.
            /// </summary>
            internal bool vx(EventPattern<PropertyChangedEventArgs> pattern)
            {
                bool a = pattern.Sender is Control && new[] { "Buffering", "Playing", "IsRendering" }.Contains(pattern.EventArgs.PropertyName, StringComparer.OrdinalIgnoreCase);
                return a;
            }

            /// <summary>
            /// LastOrDefaultAsync waits until the source completes and then emits only its last
            /// event, or null if the source was empty, which is why vz and wa must cope with null.
            /// </summary>
            internal IObservable<EventPattern<PropertyChangedEventArgs>> vy(IObservable<EventPattern<PropertyChangedEventArgs>> observable)
            {
                IObservable<EventPattern<PropertyChangedEventArgs>> obj = Observable.LastOrDefaultAsync(observable);
                return obj;
            }

            /// <summary>
            /// Takes the sender from the event, giving null for a null event or for a sender that
            /// is not a Control.
            /// </summary>
            internal Control vz(EventPattern<PropertyChangedEventArgs> pattern)
            {
                object patternSender = pattern == null ? null : pattern.Sender;
                return patternSender as Control;
            }

            internal bool wa(Control control)
            {
                return control != null;
            }

            /// <summary>
            /// Control.Refresh invalidates the control and repaints it at once instead of waiting
            /// for the next paint message.
            /// </summary>
            internal void wb(Control control)
            {
                RefreshControl(control);
            }

            /// <summary>
            /// Does the same as vt, but the value is passed in directly instead of as a dictionary
            /// pair.
            /// </summary>
            internal void wc(v4infCwnk7h7oTMH7f server)
            {
                server.yD4RryJNpa(true);
            }

            internal static void DisposeServer(object a)
            {
                ((v4infCwnk7h7oTMH7f) a).Dispose();
            }

            internal static object GetConvertValue(object a)
            {
                return ((ConvertEventArgs) a).Value;
            }

            internal static void SetConvertValue(object a, object e)
            {
                ((ConvertEventArgs) a).Value = e;
            }

            internal static int ToInt32(double a)
            {
                return Convert.ToInt32(a);
            }

            internal static object GetObjectValue(object a)
            {
                return RuntimeHelpers.GetObjectValue(a);
            }

            internal static int ToInt32(object a)
            {
                return Convert.ToInt32(a);
            }

            internal static TimeSpan FromMilliseconds(double a)
            {
                return TimeSpan.FromMilliseconds(a);
            }

            internal static void RefreshControl(object a)
            {
                ((Control) a).Refresh();
            }
        }
    }
}
