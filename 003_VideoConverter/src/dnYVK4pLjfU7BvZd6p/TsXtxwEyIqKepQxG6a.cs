/*
 * Wires a video converter view model's reactive streams to its player and UI. A setup method
 * subscribes handlers to several subjects, each with one shared cancellation token, and routes one
 * stream onto a UI control's scheduler. Tasks pushed through R04RklFiiU feed a seek pipeline that
 * drives each task's VideoPlayClass. Other methods seek and resume playback, post status text,
 * reset the playing state, rebuild the progress text, and load a task item with its watermarks.
 */
using System;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;
using System.Threading.Tasks;
using Microsoft.VisualBasic;
using System.Threading;
using System.Drawing;
using AssemConverter;
using System.Reactive.Linq;
using System.Reactive.Concurrency;
using System.Collections.Generic;
using System.Linq;
using VideoConverter;
using AssemConverter.Media;
using AssemConverter.Media.FFMpeg;
using System.Reactive.Subjects;
using System.Reactive;
using Framework.SystemEx;
using System.Runtime.CompilerServices;
using Framework;
using Framework.Helper;
using System.Linq.Expressions;

namespace dnYVK4pLjfU7BvZd6p {
	internal sealed partial class TsXtxwEyIqKepQxG6a {
		public partial class v4infCwnk7h7oTMH7f : BindableBase, IDisposable {

			/// <summary>
			/// Every subscription made here gets the token from AngeqeisBg, so cancelling that
			/// source ends all of them together.
			/// </summary>
			[MethodImpl(MethodImplOptions.NoInlining)]
			private void AguRW9JsV1() {
				CancellationToken token = ((CancellationTokenSource) AngeqeisBg).Token;
				UQBe0MxVJc.ObserveOn(new ControlSchedulerEx((Control) Ky4eTcchjc)).Subscribe(tc, token);
				// Null values are dropped, and td only gets a value once 1500 ms pass with no
				// newer one.
				a01eh0sosA.Where(_ => _ != null).Throttle(TimeSpan.FromMilliseconds(1500f)).Subscribe(td, token);
				// CombineLatest emits nothing until all three sources have produced a value; the
				// OnNext(null) calls below seed each of them so te fires right away.
				Observable.CombineLatest(EEqeuhuuqB, nQCeNglnJk, a01eh0sosA, (first, second, third) => first + second + third).Subscribe(te, token);
				EEqeuhuuqB.OnNext(null);
				nQCeNglnJk.OnNext(null);
				a01eh0sosA.OnNext(null);
				// Tasks that pass tf and yield a non-null video_play_class value are grouped into
				// 50 ms windows, and only the last of each window survives. A burst of seeks
				// therefore collapses to one, which runs only when current_bitrate_type equals
				// "MMX", ignoring case.
				g9be8AlTUg.Where(tf).Select(_ => new {
					task = _,
					play = C5u01GDAoMidCxZEfI.FmputJ2XZi4TSZpf7ugD<Object, VideoPlayClass>(_.GetType(), "video_play_class", _, (Object) null)
				}).Where(_ => _.play != null).Window(TimeSpan.FromMilliseconds(50f)).Select(_ => _.TakeLast(1)).Switch().Where(_ => String.Equals(_.play.current_bitrate_type, "MMX", StringComparison.OrdinalIgnoreCase)).Subscribe(_ => _.play.forward_backward_video((int) _.task.hardware_seek), token);

				// Looks four levels up the parent chain; visibility is tracked only when that
				// ancestor is a UserControl named ExMainForm.
				Control parent = ((Control) Ky4eTcchjc).Parent;
				Control grandParent = parent == null ? null : parent.Parent;
				Control greatGrandParent = grandParent == null ? null : grandParent.Parent;
				Object hostCandidate = greatGrandParent == null ? null : greatGrandParent.Parent;
				UserControl host = hostCandidate as UserControl;
				if (host != null && String.Equals(host.Name, "ExMainForm", StringComparison.OrdinalIgnoreCase)) {
					Observable.FromEventPattern(h => host.VisibleChanged += h, h => host.VisibleChanged -= h).Select(ev => ((UserControl) ev.Sender).Visible).Subscribe(ti, token);
				}
			}

			/// <summary>
			/// With no player nothing happens. After seeking, Playing is set to true only when it
			/// is explicitly false; a null Playing stays null.
			/// </summary>
			[MethodImpl(MethodImplOptions.NoInlining)]
			public void ACRRvpydLh(Int32 offset) {
				VideoPlayClass player = sjSRj2YuNh();
				if (player == null) return;
				player.forward_backward_video(offset);
				Nullable<Boolean> playing = Playing;
				if (playing.HasValue && !playing.GetValueOrDefault()) {
					Playing = true;
				}
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			public void zV3RyvgUkw(String message) {
				// The assignment is wrapped in a delegate and handed to eDbdGs2XKPKoOvD7XnI3
				// together with the object from nyKLNa2XXCAoFNU2xYSm.
				Action update = delegate {
					MainStatusMessage = message;
				};
				eDbdGs2XKPKoOvD7XnI3(nyKLNa2XXCAoFNU2xYSm(), update);
			}

			/// <summary>
			/// Synchronized, so concurrent callers push onto g9be8AlTUg one at a time.
			/// </summary>
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			public void R04RklFiiU(ConvertTask task) {
				g9be8AlTUg.OnNext(C5u01GDAoMidCxZEfI.BCZyO0f7FASmPvddIT.HeydmINVcU<ConvertTask>(task));
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			public void yD4RryJNpa(Boolean play = false) {
				// Playing is cleared before the player lookup. rQyY6p2XvUpTLRoia2yI runs only when
				// the lookup returns a FormPlayer.
				this.Playing = null;
				VideoConverter.FormPlayer player = S7iS5J2X3k8N2o7ApyOk(Ky4eTcchjc) as VideoConverter.FormPlayer;
				if (player != null) {
					rQyY6p2XvUpTLRoia2yI(player);
				}
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			private Boolean pLZRRqNyNE(TimeSpan value) {
				// ProgressString is rebuilt only when SetProperty reports a change. Hours come
				// from TotalHours and are cast to int, so a 26.5-hour span gives 26, while Minutes
				// and Seconds are the component values.
				Boolean changed = SetProperty<TimeSpan>(ref wMWeiABa4U, value, () => Progress, null);
				if (changed) {
					TimeSpan progress = Progress;
					TimeSpan duration = Duration;
					ProgressString = (String) URuUF72Xh2ZL3asr4iHJ(mCKraR2XAlY8ARyYrUUR(46130), checked(new object[] { (int) qdjeyC2XV4W7KPAWVUPJ(progress.TotalHours), progress.Minutes, progress.Seconds, (int) qdjeyC2XV4W7KPAWVUPJ(duration.TotalHours), duration.Minutes, duration.Seconds }));
				}
				return changed;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			private void vsJRegnm89(VideoConverter.TaskItem item, Boolean skipLoad) {
				// A null item is ignored.
				if (item == null) return;
				ConvertTask task = C5u01GDAoMidCxZEfI.BCZyO0f7FASmPvddIT.HeydmINVcU<ConvertTask>(item.Task);
				// Each call replaces m2beaqhG7j with a new source. The continuation loads the
				// background result unless that task faulted or skipLoad is set, while the task is
				// also loaded at once below, so ohoeItLp4j can run twice.
				m2beaqhG7j = new CancellationTokenSource();
				object factory = nyKLNa2XXCAoFNU2xYSm();
				((TaskFactory) factory).StartNew<ConvertTask>(state => C5u01GDAoMidCxZEfI.BCZyO0f7FASmPvddIT.HeydmINVcU<ConvertTask>(state), (object) task, ((CancellationTokenSource) m2beaqhG7j).Token, TaskCreationOptions.None, (TaskScheduler) bobvdX2XWnxn9wiJBnwW()).ContinueWith(delegate(Task<ConvertTask> t) {
					if (t.Exception != null) return;
					if (skipLoad) return;
					ohoeItLp4j(t.Result);
				}, ((CancellationTokenSource) m2beaqhG7j).Token, TaskContinuationOptions.LongRunning, (TaskScheduler) FmSCbA2X6Zsrk1JINGhs());
				ohoeItLp4j(task);
				// The shadow window's source size comes from the task's output resolution.
				TUVR7wm8bY().SourceOriginalSize = new System.Drawing.Size(task.out_reso_w, task.out_reso_h);
				bSNuPA2XmsIXQBt4QOQ7(TUVR7wm8bY().WatermarksSource, item.WatermarksSource);
				((VideoConverter.ShadowWindow) TUVR7wm8bY()).Refresh();
				V7D5Pa2X5wZF9H49NDGG((BindingSource) PLXNHL2XtidfxOpigZOQ(TUVR7wm8bY().WatermarksSource), new EventHandler(FowRp6cwqG));
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			private void FowRp6cwqG(Object sender, EventArgs args) {
				// Only BindingSource senders are handled; any other sender leaves the watermarks
				// unchanged.
				BindingSource source = sender as System.Windows.Forms.BindingSource;
				if (source != null) {
					zoVOFL2KZMB08ei3LBHY(TUVR7wm8bY().WatermarksSource, CkVop42Xz6uvDGZ7RMq7(source));
				}
			}
		}
	}
}
