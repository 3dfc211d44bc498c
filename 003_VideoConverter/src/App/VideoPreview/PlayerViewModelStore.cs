/*
 * Maps WinForms picture boxes to per-display converter view models and forwards calls to them.
 * Each public method that takes a picture box throws on null, wraps the box in a DisplayKey, looks
 * it up in viewModels, and then reads from or writes to the matching view model. A box with no
 * entry, or with a null entry, yields null or does nothing. SetOutputFolder first tries to create
 * a missing folder, logs any failure and still assigns the path. The many small internal helpers
 * take and return object, so each one casts its arguments and throws InvalidCastException on a
 * wrong type.
 */
namespace App.VideoPreview
{
    internal static partial class PlayerViewModelStore
    {
        /// <summary>
        /// Returns the view model's ManualResetEventSlim for this picture box, or null when the box
        /// is unknown. A non-PictureBox argument fails the cast in the lookup.
        /// </summary>
        public static System.Threading.ManualResetEventSlim GetWaitHandle(object pic)
        {
            if (pic == null)
                throw new System.ArgumentNullException("pic");

            PlayerViewModelStore.ConverterViewModel viewModel;
            // A new key is built on every call. It still finds the stored entry because DisplayKey
            // equality and hashing depend only on the wrapped picture box.
            if (viewModels.TryGetValue(new PlayerViewModelStore.DisplayKey((System.Windows.Forms.PictureBox)pic), out viewModel) && viewModel != null)
                return (System.Threading.ManualResetEventSlim)GetWaitHandleOfViewModel(viewModel);

            return null;
        }

        /// <summary>
        /// A null, empty or whitespace-only folder returns before any directory work or view-model
        /// change. IsBlank casts to string, so a non-string folder throws.
        /// </summary>
        public static void SetOutputFolder(object pic, object folder)
        {
            if (pic == null)
                throw new System.ArgumentNullException("pic");

            if (IsBlank(folder))
                return;

            // Creation is attempted only when the folder is missing. A failure is swallowed here:
            // it is stored in the Visual Basic error state, logged, and then cleared.
            if (!DirectoryExists(folder))
            {
                try
                {
                    EnsureDirectory(folder);
                }
                catch (System.Exception ex)
                {
                    RecordError(ex);
                    // For a folder of "C:\Videos\Out" the message reads "Could not create the
                    // directory: C:\Videos\Out".
                    string message = (string)FormatMessage("Could not create the directory: {0}", folder);
                    // A null message is logged as the empty string instead.
                    LogError(logger, message ?? "", ex);
                    // Resets the error state that RecordError set above, so it does not stay set
                    // after the catch.
                    ClearError();
                }
            }

            // The output path is still assigned even when directory creation failed just above.
            PlayerViewModelStore.ConverterViewModel viewModel;
            if (viewModels.TryGetValue(new PlayerViewModelStore.DisplayKey((System.Windows.Forms.PictureBox)pic), out viewModel) && viewModel != null)
                SetOutputPath(viewModel, folder);
        }

        /// <summary>
        /// Returns the view model's watermark mask, or null when the picture box has no view model.
        /// </summary>
        public static VideoConverter.FormPlayerWatermarkMask GetWatermarkMask(object pic)
        {
            if (pic == null)
                throw new System.ArgumentNullException("pic");

            PlayerViewModelStore.ConverterViewModel viewModel;
            if (viewModels.TryGetValue(new PlayerViewModelStore.DisplayKey((System.Windows.Forms.PictureBox)pic), out viewModel) && viewModel != null)
                return (VideoConverter.FormPlayerWatermarkMask)LoadWatermarkMask(viewModel);

            return null;
        }

        /// <summary>
        /// Sets EditWatermarks on the matching view model. Nothing changes for an unknown picture
        /// box.
        /// </summary>
        public static void ApplyEditWatermarks(object pic, bool editWatermarks)
        {
            if (pic == null)
                throw new System.ArgumentNullException("pic");

            PlayerViewModelStore.ConverterViewModel viewModel;
            if (viewModels.TryGetValue(new PlayerViewModelStore.DisplayKey((System.Windows.Forms.PictureBox)pic), out viewModel) && viewModel != null)
                SetEditWatermarks(viewModel, editWatermarks);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void ApplyToAllViewModels()
        {
            // Values is the dictionary's live view of stored view models and is not a copy.
            System.Collections.Generic.ICollection<PlayerViewModelStore.ConverterViewModel> values = viewModels.Values;
            System.Action<PlayerViewModelStore.ConverterViewModel> action;
            // The delegate is created once and cached in a static field. Later calls reuse it
            // instead of allocating a new one.
            if (PlayerViewModelStore.ch.vq != null)
            {
                action = PlayerViewModelStore.ch.vq;
            }
            else
            {
                action = new System.Action<PlayerViewModelStore.ConverterViewModel>(PlayerViewModelStore.ch.ve.wc);
                PlayerViewModelStore.ch.vq = action;
            }

            // Hands every stored view model in turn to the cached action through the framework's
            // ForEach extension.
            Framework.Extension.IEnumerableExt.ForEach<PlayerViewModelStore.ConverterViewModel>((System.Collections.Generic.IEnumerable<PlayerViewModelStore.ConverterViewModel>)values, action);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static System.Type TypeFromHandle(System.RuntimeTypeHandle handle)
        {
            return System.Type.GetTypeFromHandle(handle);
        }

        /// <summary>
        /// Returns a log4net logger named after the given type, typed as object. LogError casts it
        /// back to ILog.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetLogger(System.Type type)
        {
            return log4net.LogManager.GetLogger(type);
        }

        /// <summary>
        /// Subscribes the handler to Component.Disposed. The handler must be an EventHandler.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void AddDisposedHandler(object component, object handler)
        {
            ((System.ComponentModel.Component)component).Disposed += (System.EventHandler)handler;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetSnapshot(object viewModel)
        {
            return ((PlayerViewModelStore.ConverterViewModel)viewModel).GfqRMU8baf();
        }

        /// <summary>
        /// Binding.Format converts a data-source value into what the control displays. Parse,
        /// attached by AddParseHandler, converts in the other direction.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void AddFormatHandler(object binding, object handler)
        {
            ((System.Windows.Forms.Binding)binding).Format += (System.Windows.Forms.ConvertEventHandler)handler;
        }

        /// <summary>
        /// Returns the control's ControlBindingsCollection, which is the type AddBinding expects as
        /// its first argument.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetDataBindings(object control)
        {
            return ((System.Windows.Forms.Control)control).DataBindings;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void AddBinding(object bindings, object binding)
        {
            ((System.Windows.Forms.ControlBindingsCollection)bindings).Add((System.Windows.Forms.Binding)binding);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void AddClickHandler(object control, object handler)
        {
            ((System.Windows.Forms.Control)control).Click += (System.EventHandler)handler;
        }

        /// <summary>
        /// Converts seconds to a TimeSpan, for example 1.5 becomes 00:00:01.5000000.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static System.TimeSpan FromSeconds(double seconds)
        {
            return System.TimeSpan.FromSeconds(seconds);
        }

        /// <summary>
        /// Sets the lower bound of a gTrackBar. The argument must be that control type.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetMinValue(object trackBar, int value)
        {
            ((Framework.Controls.Component.gTrackBar.gTrackBar)trackBar).MinValue = value;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void AddParseHandler(object binding, object handler)
        {
            ((System.Windows.Forms.Binding)binding).Parse += (System.Windows.Forms.ConvertEventHandler)handler;
        }

        /// <summary>
        /// Converts milliseconds to a TimeSpan, for example 250 becomes a quarter of a second.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static System.TimeSpan FromMilliseconds(double milliseconds)
        {
            return System.TimeSpan.FromMilliseconds(milliseconds);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void ReleaseComponent(object component)
        {
            luCP6fyOET(component);
        }

        /// <summary>
        /// Casts the task to ConvertTask before handing it to the view model. The TaskItem variant
        /// below follows the same pattern.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void AddConvertTask(object viewModel, object task)
        {
            ((PlayerViewModelStore.ConverterViewModel)viewModel).R04RklFiiU((AssemConverter.Media.FFMpeg.ConvertTask)task);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void AddTaskItem(object viewModel, object item)
        {
            ((PlayerViewModelStore.ConverterViewModel)viewModel).GfRRzHrv0H((VideoConverter.TaskItem)item);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetQueuedTasks(object viewModel)
        {
            return ((PlayerViewModelStore.ConverterViewModel)viewModel).O2eR1wTMi9();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetCurrentStatus(object viewModel)
        {
            return ((PlayerViewModelStore.ConverterViewModel)viewModel).ejme2XZN1s();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetPlaybackPosition(object viewModel)
        {
            return ((PlayerViewModelStore.ConverterViewModel)viewModel).sjSRj2YuNh();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetWaitHandleOfViewModel(object viewModel)
        {
            return ((PlayerViewModelStore.ConverterViewModel)viewModel).C7NRwDnPZU();
        }

        /// <summary>
        /// True for null, "" or whitespace such as "   ", and false for any text with a visible
        /// character.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool IsBlank(object text)
        {
            return string.IsNullOrWhiteSpace((string)text);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool DirectoryExists(object path)
        {
            return System.IO.Directory.Exists((string)path);
        }

        /// <summary>
        /// Directory.CreateDirectory also creates any missing parent folders and does nothing if
        /// the folder already exists. It returns the DirectoryInfo as object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object EnsureDirectory(object path)
        {
            return System.IO.Directory.CreateDirectory((string)path);
        }

        /// <summary>
        /// Stores the exception in the Visual Basic project error state. ClearError resets that
        /// state.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void RecordError(object exception)
        {
            Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError((System.Exception)exception);
        }

        /// <summary>
        /// Formats with a single argument, so only the {0} placeholder is filled.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object FormatMessage(object format, object argument)
        {
            return string.Format((string)format, argument);
        }

        /// <summary>
        /// Logs at error level with both the message and the exception attached.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void LogError(object log, object message, object exception)
        {
            ((log4net.ILog)log).Error(message, (System.Exception)exception);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void ClearError()
        {
            Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetOutputPath(object viewModel, object path)
        {
            ((PlayerViewModelStore.ConverterViewModel)viewModel).zV3RyvgUkw((string)path);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object LoadWatermarkMask(object viewModel)
        {
            return ((PlayerViewModelStore.ConverterViewModel)viewModel).TUVR7wm8bY();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetEditWatermarks(object viewModel, bool editWatermarks)
        {
            ((PlayerViewModelStore.ConverterViewModel)viewModel).EditWatermarks = editWatermarks;
        }

        public partial class DisplayKey : System.IEquatable<PlayerViewModelStore.DisplayKey>
        {
            /// <summary>
            /// This is the only field that Equals and GetHashCode use. It is readonly and assigned
            /// once in the constructor.
            /// </summary>
            public readonly object pictureBox;
            /// <summary>
            /// These extra fields play no part in equality or hashing, so two keys that differ only
            /// here compare equal.
            /// </summary>
            public object SpareKeyPart1;
            public object SpareKeyPart2;
            public object SpareKeyPart3;
            public object SpareKeyPart4;
            public object SpareKeyPart5;
            public object SpareKeyPart6;
            public object SpareKeyPart7;
            public object SpareKeyPart8;

            public DisplayKey(System.Windows.Forms.PictureBox pic)
            {
                AGILL92XJEO9Ijccv7do(this);
                // Rejecting null here means pictureBox is never null for a constructed key.
                if (pic == null)
                    throw new System.ArgumentNullException("pic");
                pictureBox = pic;
            }

            /// <summary>
            /// A null other gives false and the same instance gives true. Otherwise the wrapped
            /// picture boxes are compared with object.Equals.
            /// </summary>
            public bool Equals(PlayerViewModelStore.DisplayKey other)
            {
                if ((object)other != null)
                {
                    if ((object)this != (object)other)
                    {
                        return ObjectEquals(pictureBox, other.pictureBox);
                    }

                    return true;
                }

                return false;
            }

            public override bool Equals(object obj)
            {
                if (obj == null)
                    return false;
                if ((object)this == obj)
                    return true;
                // An exact runtime-type match is required, so an instance of a derived type never
                // equals a plain DisplayKey. This keeps the comparison symmetric.
                if ((object)obj.GetType() != (object)GetRuntimeType(this))
                    return false;
                return Equals((PlayerViewModelStore.DisplayKey)obj);
            }

            public override int GetHashCode()
            {
                // The hash comes only from the picture box, which matches Equals so dictionary
                // lookups work. The 0 branch covers null, which the constructor already prevents.
                return pictureBox != null ? pictureBox.GetHashCode() : 0;
            }

            public static bool operator ==(PlayerViewModelStore.DisplayKey left, PlayerViewModelStore.DisplayKey right)
            {
                // object.Equals returns true for two nulls and false when only one side is null.
                // Otherwise it calls the virtual Equals(object) above.
                return ObjectEquals(left, right);
            }

            public static bool operator !=(PlayerViewModelStore.DisplayKey left, PlayerViewModelStore.DisplayKey right)
            {
                return !ObjectEquals(left, right);
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static bool ObjectEquals(object left, object right)
            {
                return object.Equals(left, right);
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static System.Type GetRuntimeType(object instance)
            {
                return instance.GetType();
            }
        }

        public partial class ConverterViewModel : Framework.Helper.BindableBase, System.IDisposable
        {
            private object context;
            private object outputFile;
            private object outputFormat;
            /// <summary>
            /// Rx subjects both receive and publish values. Status updates pair a text with a
            /// color.
            /// </summary>
            private System.Reactive.Subjects.ISubject<System.Tuple<string, System.Drawing.Color>> statusSubject;
            private System.Reactive.Subjects.ISubject<string> messageSubject;
            private System.Reactive.Subjects.ISubject<string> pathSubject;
            private System.Reactive.Subjects.ISubject<string> progressSubject;
            /// <summary>
            /// Publishes ConvertTask values to subscribers of this subject.
            /// </summary>
            private System.Reactive.Subjects.ISubject<AssemConverter.Media.FFMpeg.ConvertTask> taskSubject;
            private object sourceList;
            private object outputList;
            private System.TimeSpan position;
            private bool isPlaying;
            private bool isPaused;
            private object previewImage;
            private bool isConverting;
            /// <summary>
            /// Nullable, so it holds three states: true, false, or unset.
            /// </summary>
            private System.Nullable<bool> hasAudio;
            private System.TimeSpan duration;
            private object thumbnailImage;
            private bool isWatermarkEnabled;
            private bool isLoaded;
            private int progressValue;
            private AssemConverter.Media.FFMpeg.VideoPlayClass videoPlayer;
            /// <summary>
            /// A WinForms BindingSource that controls can bind to through the Binding helpers
            /// above.
            /// </summary>
            private System.Windows.Forms.BindingSource bindingSource;
            private VideoConverter.FormPlayerWatermarkMask watermarkMask;
            /// <summary>
            /// A slim manual-reset event. Once it is set, it stays signalled until it is reset.
            /// </summary>
            private System.Threading.ManualResetEventSlim readyEvent;
            private AssemConverter.Media.FFMpeg.ConvertTask currentTask;
        }
    }
}
