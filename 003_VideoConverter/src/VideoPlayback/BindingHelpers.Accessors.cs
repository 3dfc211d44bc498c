/*
 * Finds the MediaPlayerViewModel registered for a PictureBox in StateByPictureBox and reads or
 * changes its ready event, output folder, watermark form and watermark editing flag. Each lookup
 * builds a fresh PictureKey, and the lookup still matches because keys compare only by the wrapped
 * box. The public entry points throw ArgumentNullException for a null box. When no view model is
 * found, they return null or do nothing. Most internal helpers are one-line wrappers that take
 * object arguments and cast them to WinForms, log4net or view-model types, so an argument of the
 * wrong type throws InvalidCastException.
 */
using AssemConverter.Media.FFMpeg;
using Framework.Extension;
using Framework.Helper;
using log4net;
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Reactive.Subjects;
using System.Threading;
using System.Windows.Forms;
using VideoConverter;

namespace VideoPlayback
{
    internal static partial class BindingHelpers
    {
        /// <summary>
        /// Returns null both when the box has no entry and when its entry holds a null view model.
        /// Passing an object that is not a PictureBox throws InvalidCastException at the key cast.
        /// </summary>
        public static ManualResetEventSlim GetWaitHandle(object pictureBox)
        {
            if (pictureBox == null) throw new ArgumentNullException((string)GetResourceText(19766));
            MediaPlayerViewModel viewModel;
            // A new key is enough for the lookup, because PictureKey equality and hashing use only
            // the wrapped box, not the key instance.
            if (!StateByPictureBox.TryGetValue(new PictureKey((PictureBox)pictureBox), out viewModel) || viewModel == null)
                return null;
            return viewModel.GetReadyEvent();
        }

        /// <summary>
        /// The box is checked before the folder, so a null box throws even when the folder is
        /// blank. A null, empty or whitespace folder returns without touching the view model.
        /// </summary>
        public static void ApplyOutputFolder(object pictureBox, object folder)
        {
            if (pictureBox == null) throw new ArgumentNullException((string)GetResourceText(19766));
            if (string.IsNullOrWhiteSpace((string)folder)) return;
            if (!Directory.Exists((string)folder))
            {
                try
                {
                    // If creation fails, the error is only logged with the folder formatted into a
                    // resource message. Execution then continues, so the view model still receives
                    // the folder even though it may not exist.
                    Directory.CreateDirectory((string)folder);
                }
                catch (Exception ex)
                {
                    ((ILog)SyncRoot).Error(string.Format((string)GetResourceText(27672), folder), ex);
                }
            }
            MediaPlayerViewModel viewModel;
            // The folder reaches the view model through PostMessage, and only when a non-null view
            // model is registered for the box.
            if (StateByPictureBox.TryGetValue(new PictureKey((PictureBox)pictureBox), out viewModel) && viewModel != null)
                viewModel.PostMessage((string)folder);
        }

        public static FormPlayerWatermarkMask GetWatermarkMask(object pictureBox)
        {
            if (pictureBox == null) throw new ArgumentNullException((string)GetResourceText(19766));
            MediaPlayerViewModel viewModel;
            if (!StateByPictureBox.TryGetValue(new PictureKey((PictureBox)pictureBox), out viewModel) || viewModel == null)
                return null;
            // Null is returned above when nothing is registered, so callers must check before
            // using the form.
            return viewModel.GetWatermarkForm();
        }

        public static void SetEditWatermarks(object pictureBox, bool editing)
        {
            if (pictureBox == null) throw new ArgumentNullException((string)GetResourceText(19766));
            MediaPlayerViewModel viewModel;
            // An unregistered box is ignored without error, so the flag is set only on an existing
            // view model.
            if (StateByPictureBox.TryGetValue(new PictureKey((PictureBox)pictureBox), out viewModel) && viewModel != null)
                viewModel.EditWatermarks = editing;
        }

        public static void ProcessAllViewModels()
        {
            // Hands each stored view model to the hub's StopPlayer, one after another, through the
            // ForEach extension.
            StateByPictureBox.Values.ForEach(BindingHub.Instance.StopPlayer);
        }

        internal static Type GetTypeFromHandle(RuntimeTypeHandle handle)
        {
            return Type.GetTypeFromHandle(handle);
        }

        internal static object GetLogger(Type type)
        {
            return LogManager.GetLogger(type);
        }

        internal static object GetResourceText(int id)
        {
            // Strings are looked up by numeric id and returned as object, so callers cast the
            // result to string.
            return ResourceProvider.StringDecoder.Decode(id);
        }

        internal static string DecodeString(int id)
        {
            return (string)GetResourceText(id);
        }

        /// <summary>
        /// The wrappers from here on cast object arguments to concrete types, so a mismatched
        /// argument throws InvalidCastException rather than being ignored.
        /// </summary>
        internal static void AddDisposedHandler(object component, object handler)
        {
            ((Component)component).Disposed += (EventHandler)handler;
        }

        internal static object ReadViewModel(object viewModel)
        {
            return ((MediaPlayerViewModel)viewModel).GetBindingSource();
        }

        internal static void AddFormatHandler(object binding, object handler)
        {
            ((Binding)binding).Format += (ConvertEventHandler)handler;
        }

        internal static object GetDataBindings(object control)
        {
            return ((Control)control).DataBindings;
        }

        internal static void AddBinding(object bindings, object binding)
        {
            ((ControlBindingsCollection)bindings).Add((Binding)binding);
        }

        /// <summary>The view model registered for the box, or null.</summary>
        public static MediaPlayerViewModel GetViewModel(object pictureBox)
        {
            // This method has no null check of its own, but a null box still throws
            // ArgumentNullException from the PictureKey constructor. An entry stored as null is
            // returned as null.
            StateByPictureBox.TryGetValue(new PictureKey((PictureBox)pictureBox), out MediaPlayerViewModel viewModel);
            return viewModel;
        }

        internal static void AddClickHandler(object control, object handler)
        {
            ((Control)control).Click += (EventHandler)handler;
        }

        internal static TimeSpan SecondsToTimeSpan(double seconds)
        {
            // TimeSpan.FromSeconds throws OverflowException for values beyond the TimeSpan range
            // or infinities, and ArgumentException for NaN. MillisecondsToTimeSpan below behaves
            // the same way.
            return TimeSpan.FromSeconds(seconds);
        }

        internal static void SetTrackBarMinimum(object trackBar, int value)
        {
            ((Framework.Controls.Component.gTrackBar.gTrackBar)trackBar).MinValue = value;
        }

        internal static void AddParseHandler(object binding, object handler)
        {
            ((Binding)binding).Parse += (ConvertEventHandler)handler;
        }

        internal static TimeSpan MillisecondsToTimeSpan(double milliseconds)
        {
            return TimeSpan.FromMilliseconds(milliseconds);
        }

        internal static void ReleaseResource(object resource)
        {
            Ignore(resource);
        }

        internal static void EnqueueConvertTask(object viewModel, object task)
        {
            ((MediaPlayerViewModel)viewModel).SubmitTask((ConvertTask)task);
        }

        internal static void SetTaskItem(object viewModel, object item)
        {
            ((MediaPlayerViewModel)viewModel).SetTaskItem((TaskItem)item);
        }

        internal static object GetSubscriptionSource(object viewModel)
        {
            // Returns the view model's task item, as its GetTaskItem gives it.
            return ((MediaPlayerViewModel)viewModel).GetTaskItem();
        }

        internal static object GetDirectoryValue(object viewModel)
        {
            // Returns the view model's current task, as its GetCurrentTask gives it.
            return ((MediaPlayerViewModel)viewModel).GetCurrentTask();
        }

        internal static object GetCachedValue(object viewModel)
        {
            // Returns the view model's player, as its GetPlayer gives it.
            return ((MediaPlayerViewModel)viewModel).GetPlayer();
        }

        internal static object GetWaitEvent(object viewModel)
        {
            return ((MediaPlayerViewModel)viewModel).GetReadyEvent();
        }

        internal static bool IsBlank(object text)
        {
            // True for null, empty and whitespace-only text. A non-string argument throws
            // InvalidCastException.
            return string.IsNullOrWhiteSpace((string)text);
        }

        internal static bool DirectoryExists(object path)
        {
            return Directory.Exists((string)path);
        }

        internal static object CreateDirectory(object path)
        {
            // Directory.CreateDirectory returns a DirectoryInfo, and it also succeeds when the
            // directory already exists.
            return Directory.CreateDirectory((string)path);
        }

        internal static object FormatMessage(object format, object argument)
        {
            return string.Format((string)format, argument);
        }

        internal static void LogError(object logger, object message, object exception)
        {
            ((ILog)logger).Error(message, (Exception)exception);
        }

        internal static void SetOutputFolder(object viewModel, object folder)
        {
            ((MediaPlayerViewModel)viewModel).PostMessage((string)folder);
        }

        internal static object ReadWatermarkMask(object viewModel)
        {
            return ((MediaPlayerViewModel)viewModel).GetWatermarkForm();
        }

        internal static void SetWatermarkEditing(object viewModel, bool editing)
        {
            ((MediaPlayerViewModel)viewModel).EditWatermarks = editing;
        }

        /// <summary>
        /// Wraps a PictureBox so it can serve as the dictionary key. Equality and hash depend only
        /// on Picture, so two keys built from the same box find the same entry.
        /// </summary>
        public class PictureKey : IEquatable<PictureKey>
        {
            public readonly object Picture;
            // The controls BindPreview wires to the view model (next, previous, stop, loop, play,
            // volume, time label, seek bar); they take no part in equality.
            public object Reserved1, Reserved2, Reserved3, Reserved4, Reserved5, Reserved6, Reserved7, Reserved8;

            public PictureKey(PictureBox pictureBox)
            {
                // Rejecting null here means Picture is set for every constructed key.
                if (pictureBox == null) throw new ArgumentNullException((string)GetResourceText(19766));
                Picture = pictureBox;
            }

            public bool Equals(PictureKey other)
            {
                if (ReferenceEquals(other, null)) return false;
                if (ReferenceEquals(this, other)) return true;
                // Compares the wrapped boxes with object.Equals, which for controls ordinarily
                // means reference identity.
                return object.Equals(Picture, other.Picture);
            }

            public override bool Equals(object obj)
            {
                if (obj == null) return false;
                if (ReferenceEquals(this, obj)) return true;
                // The exact type check means an instance of a subclass never equals a plain
                // PictureKey, even when it wraps the same box.
                if (obj.GetType() != GetType()) return false;
                return Equals((PictureKey)obj);
            }

            public override int GetHashCode()
            {
                // The hash comes from the box alone, which matches Equals, so equal keys land in
                // the same bucket.
                return Picture != null ? Picture.GetHashCode() : 0;
            }

            public static bool operator ==(PictureKey left, PictureKey right)
            {
                // object.Equals makes two null keys equal and a null against a non-null key
                // unequal, and otherwise calls the virtual Equals.
                return object.Equals(left, right);
            }

            public static bool operator !=(PictureKey left, PictureKey right)
            {
                return !object.Equals(left, right);
            }
        }

        public partial class MediaPlayerViewModel : BindableBase, IDisposable
        {
            private object cancelSource;
            private object components;
            private object hostControl;
            /// <summary>
            /// Each item pairs message text with the colour to show it in.
            /// </summary>
            private ISubject<Tuple<string, Color>> colorMessages;
            private ISubject<string> messageSubject;
            private ISubject<string> clearSubject;
            private ISubject<string> errorSubject;
            private ISubject<ConvertTask> taskSubject;
            private object cancellationSource;
            private object taskItem;
            private TimeSpan duration;
            private bool editWatermarks;
            private bool isLooping;
            private object messageWindow;
            private bool isPanelVisible;
            /// <summary>
            /// Nullable, so the playing state can also be unset, apart from true and false.
            /// </summary>
            private bool? playingState;
            private TimeSpan progress;
            private object progressText;
            private bool hasPendingMessage;
            private bool hasStarted;
            private int volume;
            private VideoPlayClass player;
            /// <summary>
            /// This is the source that ReadViewModel returns through GetBindingSource for control
            /// bindings.
            /// </summary>
            private BindingSource bindingSource;
            private FormPlayerWatermarkMask watermarkForm;
            private ManualResetEventSlim readyEvent;
            private ConvertTask currentConvertTask;
        }
    }
}
