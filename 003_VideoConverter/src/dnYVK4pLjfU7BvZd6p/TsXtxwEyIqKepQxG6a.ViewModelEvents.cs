/*
 * A view model for a video player preview that reacts to playback progress events, shows an
 * overlay message window, applies conversion-task settings to the player, and tears down its
 * subjects, cancellation sources and windows on dispose. The progress handler v1mRSrrVuW pushes a
 * caching notice or null through nQCeNglnJk, updates Duration and the current position, and on
 * finish either rewinds (looping) or clears Playing. fZFREywqt7 owns a lazily created
 * FormPlayerMessageMask in UHyeXaNdGq. Its visibility depends on both the message and the
 * QP4eDKnlyA flag, which ti sets; vF9eo30rFY and iANe3smZcs record what ti must re-show. The
 * static one-line wrappers at the end carry the framework calls the instance methods make.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq.Expressions;
using System.Reactive.Subjects;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using AssemConverter;
using AssemConverter.Media.FFMpeg;
using CommonUtility;
using Framework.Extension;
using Framework.Helper;
using K8Mm4Y4rW64B2np3XQj;
using VideoConverter;

namespace dnYVK4pLjfU7BvZd6p
{
    internal sealed partial class TsXtxwEyIqKepQxG6a
    {
        public partial class v4infCwnk7h7oTMH7f : BindableBase, IDisposable
        {
            /// <summary>
            /// Progress callback. While caching it only emits localized text (with an empty
            /// default) and returns, so duration and position are not updated during caching. Any
            /// other state first clears that text by emitting null.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            private void v1mRSrrVuW(Progress_EventData data, EventArgs args)
            {
                if (data.taskstate == Taskstate.TASK_CACHING)
                {
                    nQCeNglnJk.OnNext((string) civGvR2K2Iiw73ktVxDi(mCKraR2XAlY8ARyYrUUR(46252), ""));
                    return;
                }

                nQCeNglnJk.OnNext(null);

                // Only when QP4eDKnlyA is set and initialization has just finished: iANe3smZcs
                // lets ti show the TUVR7wm8bY form again later. The form is passed to the delegate
                // through InvokeIfRequired on the Ky4eTcchjc picture box, so the delegate runs on
                // that control's thread when needed.
                if (QP4eDKnlyA && data.taskstate == Taskstate.TASK_INIT_FINISH)
                {
                    iANe3smZcs = true;
                    PictureBox box = (PictureBox) Ky4eTcchjc;
                    object[] invokeArgs = new object[] {TUVR7wm8bY()};
                    rjkAyi2KIemUy8B0coCx(box, new Action<Form>(cb.tm.uf), invokeArgs);
                }

                // Duration is kept at least 1 second and at most TimeSpan.MaxValue in seconds, and
                // current is kept inside 0..duration. For example, duration 0 becomes 1, current 5
                // with duration 3 becomes 3, and current -2 becomes 0.
                double duration = MathExt.Clamp(data.duration, 1d, TimeSpan.MaxValue.TotalSeconds);
                double current = MathExt.Clamp(data.currentTime, 0d, duration);
                Duration = O86aQR2XYXTg2wwl3i2o(duration);
                pLZRRqNyNE(O86aQR2XYXTg2wwl3i2o(current));

                // End-of-playback handling needs a player instance and the TASK_FINISH state;
                // every other state stops after the position update.
                if (sjSRj2YuNh() == null || data.taskstate != Taskstate.TASK_FINISH)
                {
                    return;
                }

                // In loop mode the player seeks back to 0 seconds and Playing is left as it was,
                // so playback continues.
                if (IsLoop)
                {
                    sjSRj2YuNh().Seek_Bar(0d);
                    return;
                }

                // Playing is a bool?, so a null value stays null here; only true is turned into
                // false.
                if (Playing == true)
                    Playing = false;
            }

            /// <summary>
            /// Signals the outer class's shared wait handle gGhGqpRgXj before calling
            /// yD4RryJNpa(false), the same call that Dispose(bool) makes.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            private void XV4RAqRM9I(object sender, EventArgs args)
            {
                MArVwp2Kgpy77oDupOna(TsXtxwEyIqKepQxG6a.gGhGqpRgXj);
                yD4RryJNpa(false);
            }

            /// <summary>
            /// Synchronized locks on the instance, so concurrent calls run one at a time. A null or
            /// empty message hides an existing mask and clears the pending flag, and it never
            /// creates one. A non-empty message creates the mask on first use, parented to
            /// Ky4eTcchjc, then sets its text and colour; the default colour is Color.Empty. The
            /// mask is shown only while QP4eDKnlyA is true. Otherwise it stays hidden with
            /// vF9eo30rFY set so that ti can show it later.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            private void fZFREywqt7(string message, Color color = default(Color))
            {
                if (NsXZja2K9jTrg0l04hXT(message))
                {
                    if (UHyeXaNdGq != null)
                    {
                        vF9eo30rFY = false;
                        Qv6O2x2KnMgY0hm0I6Rj(UHyeXaNdGq);
                    }

                    return;
                }

                if (UHyeXaNdGq == null)
                {
                    UHyeXaNdGq = new FormPlayerMessageMask((Control) Ky4eTcchjc);
                }

                IqJvmt2KGrqf2AI15E16(UHyeXaNdGq, message);
                bD7XXS2K0sK3ITJQfrC3(UHyeXaNdGq, color);
                vF9eo30rFY = true;

                if (QP4eDKnlyA)
                {
                    ai5EgQ2KCUULBggpuOh8(UHyeXaNdGq);
                }

                ((ShadowWindow) UHyeXaNdGq).Refresh();
            }

            /// <summary>
            /// Runs the virtual Dispose(true) through a wrapper, then suppresses finalization, so a
            /// finalizer would not run Dispose again.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            public void Dispose()
            {
                amOsAx2KFYvDWGIwf4Vu(this, true);
                JtIv0R2KBJvDIMiM0yRO(this);
            }

            /// <summary>
            /// m2beaqhG7j is cancelled and yD4RryJNpa(false) is called even when disposing is
            /// false. The rest runs only for an explicit Dispose: it cancels AngeqeisBg, completes
            /// the five subjects so their subscribers receive OnCompleted, disposes fQhemdDRE4 and
            /// the C7NRwDnPZU reset event, and closes both windows.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            protected virtual void Dispose(bool disposing)
            {
                if (m2beaqhG7j != null)
                {
                    odgpUd2Kb3yeb9jkQtdp(m2beaqhG7j);
                }

                yD4RryJNpa(false);

                if (!disposing)
                {
                    return;
                }

                odgpUd2Kb3yeb9jkQtdp(AngeqeisBg);
                Vj2Kof2KlrCDiO6bT1Wb(UQBe0MxVJc);
                bu9vYf2K1LcMgDZsJBq2(g9be8AlTUg);
                fC6Fxf2KpyDRw9SXNcZs(EEqeuhuuqB);
                fC6Fxf2KpyDRw9SXNcZs(a01eh0sosA);
                fC6Fxf2KpyDRw9SXNcZs(nQCeNglnJk);

                if (fQhemdDRE4 != null)
                {
                    c5J8WR2KS6TbQVajNBhv(fQhemdDRE4);
                }

                SQGfTK2KccGOPWFK3hcF(C7NRwDnPZU());

                if (UHyeXaNdGq != null)
                {
                    rQyY6p2XvUpTLRoia2yI(UHyeXaNdGq);
                }

                if (TUVR7wm8bY() != null)
                {
                    rQyY6p2XvUpTLRoia2yI(TUVR7wm8bY());
                }
            }

            /// <summary>
            /// Unpacks a (text, colour) pair into fZFREywqt7, the same pair shape that te emits.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            private void tc(Tuple<string, Color> message)
            {
                fZFREywqt7(message.Item1, message.Item2);
            }

            /// <summary>
            /// Ignores its argument and emits null into a01eh0sosA.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            private void td(string message)
            {
                a01eh0sosA.OnNext(null);
            }

            /// <summary>
            /// Pairs the message with Color.Yellow and emits it into UQBe0MxVJc.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            private void te(string message)
            {
                UQBe0MxVJc.OnNext(Tuple.Create(message, q04rGq2KNZktyQFmE1Lm()));
            }

            /// <summary>
            /// Ignores the task and returns true only while the C7NRwDnPZU reset event is set, so
            /// it fits as a predicate that holds tasks back until that event fires.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            private bool tf(ConvertTask task)
            {
                return wkRC0d2KdwSIQwPxCDtR(C7NRwDnPZU());
            }

            /// <summary>
            /// Pairs the task with the current player. The player may be null, because sjSRj2YuNh
            /// can return null, as v1mRSrrVuW checks.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            private f<ConvertTask, VideoPlayClass> tg(ConvertTask task)
            {
                return new f<ConvertTask, VideoPlayClass>(task, sjSRj2YuNh());
            }

            /// <summary>
            /// Flags the task as changed and pushes its settings to the player. Playback is then
            /// resumed only when Playing is exactly false: for true, paused is false (first
            /// branch); for null, HasValue is false; for false, HasValue is true.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            private void th(f<ConvertTask, VideoPlayClass> pair)
            {
                pair.Task.change = true;
                pair.VideoPlayClass.set_parameters(pair.Task);
                bool? playing = Playing;
                bool paused;
                if (playing.GetValueOrDefault())
                {
                    paused = false;
                }
                else
                {
                    paused = playing.HasValue;
                }

                if (paused)
                    Playing = true;
            }

            /// <summary>
            /// Setter for QP4eDKnlyA. Turning it on re-shows the mask only if a message is pending,
            /// and the TUVR7wm8bY form only after initialization finished. Turning it off hides
            /// both, without clearing the pending flags, so a later true restores them.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            [SpecialName]
            private void ti(bool value)
            {
                QP4eDKnlyA = value;

                if (value)
                {
                    if (UHyeXaNdGq != null && vF9eo30rFY)
                    {
                        ai5EgQ2KCUULBggpuOh8(UHyeXaNdGq);
                    }

                    if (iANe3smZcs)
                    {
                        ai5EgQ2KCUULBggpuOh8(TUVR7wm8bY());
                    }
                }
                else
                {
                    if (UHyeXaNdGq != null)
                    {
                        Qv6O2x2KnMgY0hm0I6Rj(UHyeXaNdGq);
                    }

                    Qv6O2x2KnMgY0hm0I6Rj(TUVR7wm8bY());
                }
            }

            /// <summary>
            /// Calls a static member of another type with no arguments; the wrappers below each
            /// forward one framework call.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void eHnrva2Xr8vJRl7uTjoj()
            {
                CrH84N4xB2LTrpjNZvf.mvbcSwIzxmZfa();
            }

            /// <summary>
            /// Returns the object stored under the numeric id. v1mRSrrVuW casts it to string and
            /// uses it as a language key.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object mCKraR2XAlY8ARyYrUUR(int id)
            {
                return lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(id);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool FkG50Q2XoHaRnRY1NlOA(object control)
            {
                return ((Control) control).Visible;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void bSNuPA2XmsIXQBt4QOQ7(object source, object dataSource)
            {
                ((BindingSource) source).DataSource = dataSource;
            }

            /// <summary>
            /// TimeSpan.FromSeconds throws for NaN or values outside the TimeSpan range, which is
            /// why callers clamp first.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static TimeSpan O86aQR2XYXTg2wwl3i2o(double seconds)
            {
                return TimeSpan.FromSeconds(seconds);
            }

            /// <summary>
            /// Constant true.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool b7jY362XakNZFysgucLZ()
            {
                return true;
            }

            /// <summary>
            /// Constant false.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool qOF4RL2X7jElfttkVJWv()
            {
                return false;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static RuntimeTypeHandle Qwr5Aj2XTVIIwEmme1SN(int token)
            {
                return Ap1wFB4J4Mr6oBQEntd.tNkYFt4Gf4EAfXvR3QO.CSmcSwW0gU5V2(token);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static Type YlJURo2XwKeK4sxqbv0k(RuntimeTypeHandle handle)
            {
                return Type.GetTypeFromHandle(handle);
            }

            /// <summary>
            /// Builds a typed constant expression node; the value must be assignable to the given
            /// type.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object DDvrk72Xud01q8MewiOq(object value, Type type)
            {
                return Expression.Constant(value, type);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object ibMdDT2XiUx2jVBeULDq(RuntimeMethodHandle handle)
            {
                return MethodBase.GetMethodFromHandle(handle);
            }

            /// <summary>
            /// Builds a property-access expression from an accessor method rather than a property
            /// name.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object g8GvVO2XLJXrmrvbbBcV(object expression, object accessor)
            {
                return Expression.Property((Expression) expression, (MethodInfo) accessor);
            }

            /// <summary>
            /// Math.Round uses banker's rounding by default: 2.5 gives 2 and 3.5 gives 4.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static double qdjeyC2XV4W7KPAWVUPJ(double value)
            {
                return Math.Round(value);
            }

            /// <summary>
            /// The args object must be an object[]; it is passed as the format argument list.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object URuUF72Xh2ZL3asr4iHJ(object format, object args)
            {
                return string.Format((string) format, (object[]) args);
            }

            /// <summary>
            /// Strict comparison: equal spans give false.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool p9xBFk2XD6usvZFdT3jL(TimeSpan left, TimeSpan right)
            {
                return left > right;
            }

            /// <summary>
            /// Sets a ManualResetEventSlim, releasing all current and future waiters until it is
            /// reset.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void EtEMql2XEhT78HKVkRVp(object resetEvent)
            {
                ((ManualResetEventSlim) resetEvent).Set();
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void WUL7qc2XReu6vGfpkTO6(object control, bool enabled)
            {
                ((Control) control).Enabled = enabled;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static CancellationToken t7TG432XxuNF3vKjlNeU(object source)
            {
                return ((CancellationTokenSource) source).Token;
            }

            /// <summary>
            /// Millisecond counterpart of O86aQR2XYXTg2wwl3i2o.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static TimeSpan zZMMRw2XHsjl2ahP8aWa(double milliseconds)
            {
                return TimeSpan.FromMilliseconds(milliseconds);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object UeFTjA2XUm3xjqeG2oDy(object control)
            {
                return ((Control) control).Parent;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object Rtkf6V2XPP4totT0krvJ(object control)
            {
                return ((Control) control).Name;
            }

            /// <summary>
            /// Compares two strings with the given StringComparison; two nulls compare equal.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool SI830W2Xyi2fFFsXY0mV(object left, object right, StringComparison comparison)
            {
                return string.Equals((string) left, (string) right, comparison);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object nyKLNa2XXCAoFNU2xYSm()
            {
                return Task.Factory;
            }

            /// <summary>
            /// The action is cast to Action and started on the given TaskFactory.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object eDbdGs2XKPKoOvD7XnI3(object factory, object action)
            {
                return ((TaskFactory) factory).StartNew((Action) action);
            }

            /// <summary>
            /// FindForm returns null when the control is not on a form.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object S7iS5J2X3k8N2o7ApyOk(object control)
            {
                return ((Control) control).FindForm();
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void rQyY6p2XvUpTLRoia2yI(object form)
            {
                ((Form) form).Close();
            }

            /// <summary>
            /// Throws InvalidOperationException when the calling thread has no
            /// SynchronizationContext.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object bobvdX2XWnxn9wiJBnwW()
            {
                return TaskScheduler.FromCurrentSynchronizationContext();
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object FmSCbA2X6Zsrk1JINGhs()
            {
                return TaskScheduler.Default;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object PLXNHL2XtidfxOpigZOQ(object source)
            {
                return ((BindingSource) source).DataSource;
            }

            /// <summary>
            /// Adds, never replaces, a PositionChanged handler; each call subscribes again.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void V7D5Pa2X5wZF9H49NDGG(object source, object handler)
            {
                ((BindingSource) source).PositionChanged += (EventHandler) handler;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static int CkVop42Xz6uvDGZ7RMq7(object source)
            {
                return ((BindingSource) source).Position;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void zoVOFL2KZMB08ei3LBHY(object source, int position)
            {
                ((BindingSource) source).Position = position;
            }

            /// <summary>
            /// Localized text lookup by key, with the second argument as default text.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object civGvR2K2Iiw73ktVxDi(object key, object defaultText)
            {
                return LangHelper.GetLang((string) key, (string) defaultText);
            }

            /// <summary>
            /// Passes the args array to the delegate through the ControlExt helper.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static object rjkAyi2KIemUy8B0coCx(object control, object action, object args)
            {
                return ControlExt.InvokeIfRequired((Control) control, (Delegate) action, (object[]) args);
            }

            /// <summary>
            /// Returns the result of EventWaitHandle.Set, true on success.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool MArVwp2Kgpy77oDupOna(object waitHandle)
            {
                return ((EventWaitHandle) waitHandle).Set();
            }

            /// <summary>
            /// True for both null and ""; a whitespace-only string counts as a message.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool NsXZja2K9jTrg0l04hXT(object text)
            {
                return string.IsNullOrEmpty((string) text);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void Qv6O2x2KnMgY0hm0I6Rj(object control)
            {
                ((Control) control).Hide();
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void IqJvmt2KGrqf2AI15E16(object form, object text)
            {
                ((Form) form).Text = (string) text;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void bD7XXS2K0sK3ITJQfrC3(object control, Color color)
            {
                ((Control) control).ForeColor = color;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void ai5EgQ2KCUULBggpuOh8(object control)
            {
                ((Control) control).Show();
            }

            /// <summary>
            /// Casts to this class and calls the virtual Dispose(bool), so an override in a
            /// subclass runs.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void amOsAx2KFYvDWGIwf4Vu(object instance, bool disposing)
            {
                ((v4infCwnk7h7oTMH7f) instance).Dispose(disposing);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void JtIv0R2KBJvDIMiM0yRO(object instance)
            {
                GC.SuppressFinalize(instance);
            }

            /// <summary>
            /// Cancel runs the token's registered callbacks synchronously on the calling thread.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void odgpUd2Kb3yeb9jkQtdp(object source)
            {
                ((CancellationTokenSource) source).Cancel();
            }

            /// <summary>
            /// Completes the (text, colour) subject.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void Vj2Kof2KlrCDiO6bT1Wb(object observer)
            {
                ((IObserver<Tuple<string, Color>>) observer).OnCompleted();
            }

            /// <summary>
            /// Completes the ConvertTask subject.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void bu9vYf2K1LcMgDZsJBq2(object observer)
            {
                ((IObserver<ConvertTask>) observer).OnCompleted();
            }

            /// <summary>
            /// Completes a string subject; Dispose(bool) uses it for three subjects.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void fC6Fxf2KpyDRw9SXNcZs(object observer)
            {
                ((IObserver<string>) observer).OnCompleted();
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void c5J8WR2KS6TbQVajNBhv(object disposable)
            {
                ((IDisposable) disposable).Dispose();
            }

            /// <summary>
            /// After Dispose, the event must not be waited on or queried.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void SQGfTK2KccGOPWFK3hcF(object resetEvent)
            {
                ((ManualResetEventSlim) resetEvent).Dispose();
            }

            /// <summary>
            /// Colour that te attaches to its messages.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static Color q04rGq2KNZktyQFmE1Lm()
            {
                return Color.Yellow;
            }

            /// <summary>
            /// Reads the reset event's state without waiting.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool wkRC0d2KdwSIQwPxCDtR(object resetEvent)
            {
                return ((ManualResetEventSlim) resetEvent).IsSet;
            }
        }
    }
}
