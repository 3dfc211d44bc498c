/*
 * Runs one background font cache build at a time and reports its result to every caller that asked
 * while it ran. BuildFontCache queues each completion callback, then starts CommonClass.InitFonts
 * on a below-normal priority scheduler only when no build is already running, so later calls just
 * join the queue. Two ManualResetEventSlim signals are shared: InitializingSignal is set while a
 * build runs, and FinishedSignal is set by the InitFish handler when a progress event reports
 * TASK_FINISH. EnsureFontCache writes a config file, returns true when a non-empty cache already
 * exists, and otherwise starts or joins a build and waits briefly for it.
 */
namespace VideoConverter
{
    using System;
    using System.Threading;
    using System.Collections.Concurrent;
    using System.Text.RegularExpressions;

    using AssemConverter.Media.FFMpeg;
    using System.Windows.Forms;
    using System.Runtime.CompilerServices;
    using System.Security.AccessControl;
    using System.Security.Principal;
    using System.Security.Permissions;
    using System.Linq;
    using CommonUtility;
    using Framework.SystemEx;
    using System.Threading.Tasks;
    using System.IO;

    internal static class FontCacheBuilder
    {
        /// <summary>
        /// Set while a build runs; stored as Object and cast to ManualResetEventSlim at each use,
        /// like FinishedSignal.
        /// </summary>
        private static readonly Object InitializingSignal;

        private static readonly Object FinishedSignal;

        /// <summary>
        /// Callbacks waiting for the current build's result; null entries are queued too and
        /// skipped when the queue is drained.
        /// </summary>
        public static readonly ConcurrentQueue<Action<Boolean>> PendingCallbacks;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Boolean IsFinished()
        {
            // True only after a TASK_FINISH event since the last build started, because
            // BuildFontCache resets the signal before each build.
            return ((ManualResetEventSlim)FontCacheBuilder.FinishedSignal).IsSet;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Boolean IsInitializing()
        {
            return ((ManualResetEventSlim)FontCacheBuilder.InitializingSignal).IsSet;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void OnFontProgress(object sender, object e)
        {
            // Any other task state is ignored, so progress events never clear the signal.
            if (((Progress_EventData)sender).taskstate == Taskstate.TASK_FINISH)
                ((ManualResetEventSlim)FontCacheBuilder.FinishedSignal).Set();
        }

        /// <summary>
        /// Synchronized locks on the type, so two callers cannot both see Initializing clear and
        /// start two builds.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        public static void BuildFontCache(Action onStart = null, Action<Boolean> onCompleted = null)
        {
            // The callback is queued before the running check, so a caller arriving mid-build is
            // served by that build's continuation.
            FontCacheBuilder.PendingCallbacks.Enqueue(item: onCompleted);
            // onStart runs on every call, even when the call only joins a running build.
            if (onStart != null)
                onStart();
            if (!FontCacheBuilder.IsInitializing())
            {
                ((ManualResetEventSlim)FontCacheBuilder.InitializingSignal).Set();
                ((ManualResetEventSlim)FontCacheBuilder.FinishedSignal).Reset();
                Task task;
                // The continuation is scheduled on the caller's synchronization context, so
                // callbacks run on that thread (for example the UI thread);
                // TaskScheduler.FromCurrentSynchronizationContext throws if the caller has none.
                task = Task.Factory.StartNew(action: delegate()
                {
                    // Initializing is cleared only after the work returns or throws, so calls made during it
                    // join the queue rather than starting another build.
                    try
                    {
                        CommonClass.InitFonts();
                    }
                    finally
                    {
                        ((ManualResetEventSlim)FontCacheBuilder.InitializingSignal).Reset();
                    }
                }, cancellationToken: CancellationToken.None, creationOptions: TaskCreationOptions.None, scheduler: PriorityScheduler.BelowNormal).ContinueWith(continuationAction: delegate(Task p_1)
                {
                    Boolean @bool;
                    // Result is true only if TASK_FINISH arrived before InitFonts returned; if
                    // InitFonts threw or never raised it, every callback gets false.
                    if (FontCacheBuilder.IsFinished())
                        @bool = true;
                    else
                        @bool = false;
                    Action<Boolean> action;
                    // Drains every queued callback, including those added by calls that joined
                    // this build.
                    while (FontCacheBuilder.PendingCallbacks.TryDequeue(result: out action))
                    {
                        if (action != null)
                            action(obj: Convert.ToBoolean(value: @bool));
                    }
                }, cancellationToken: CancellationToken.None, continuationOptions: TaskContinuationOptions.None, scheduler: TaskScheduler.FromCurrentSynchronizationContext());
            }
        }

        /// <summary>
        /// Creates the queue and signals and attaches OnFontProgress to InitFish before any member
        /// is used, so no finish event is missed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        static FontCacheBuilder()
        {
            FontCacheBuilder.PendingCallbacks = new ConcurrentQueue<Action<Boolean>>();
            FontCacheBuilder.InitializingSignal = new ManualResetEventSlim();
            FontCacheBuilder.FinishedSignal = new ManualResetEventSlim();
            CommonClass.InitFish += new VideoProgressEventHandler(FontCacheBuilder.OnFontProgress);
        }

        /// <summary>
        /// Returns true immediately when a usable cache exists; otherwise returns whether the build
        /// finished within 100 ms, with onCompleted called later on the caller's context.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Boolean EnsureFontCache(Action onStart = null, Action<Boolean> onCompleted = null)
        {
            String remapKey = fA9wPSWHhXaounJ0p6.Gxa6YqPqk5s3L73xMb.ca7G34jRf6();
            // Two case-insensitive replacements substitute the system Fonts folder and a
            // company/product folder under CommonApplicationData into the text before it is saved.
            remapKey = Regex.Replace(input: remapKey, pattern: lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(a: 42030), replacement: Environment.GetFolderPath(folder: Environment.SpecialFolder.Fonts), options: RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant);
            remapKey = Regex.Replace(input: remapKey, pattern: lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(a: 42080), replacement: Path.Combine(path1: Environment.GetFolderPath(folder: Environment.SpecialFolder.CommonApplicationData), path2: ProjectInfoManger.AppInfo.CompanyName, path3: ProjectInfoManger.AppInfo.ProductName, path4: lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(a: 42150)), options: RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant);
            // Any failure in the permission demand or the write is swallowed; ProjectData records
            // and then clears the error, and the cache check still runs.
            try
            {
                String configPath = Path.Combine(path1: Application.StartupPath, path2: lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(a: 42214));
                FileIOPermission fileIOPermission = new FileIOPermission(access: FileIOPermissionAccess.AllAccess, path: configPath);
                fileIOPermission.Demand();
                File.WriteAllText(path: configPath, contents: remapKey);
            }
            catch (Exception ex)
            {
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex: ex);
                Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
            // The cache counts as usable only if this file and the config exist and the cache
            // directory holds files whose total size is above zero; two empty files sum to 0 and
            // force a rebuild.
            if (File.Exists(path: lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(a: 42258)))
            {
                String cachedConfigPath = Path.Combine(path1: Application.StartupPath, path2: lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(a: 42214));
                if (File.Exists(path: cachedConfigPath))
                {
                    DirectoryInfo directoryInfo = new DirectoryInfo(path: CommonClass.GetFontCachePath(cachedConfigPath));
                    if (directoryInfo.Exists)
                    {
                        FileInfo[] files = directoryInfo.GetFiles();
                        if (Enumerable.Any<FileInfo>(source: files))
                        {
                            FileInfo[] array = files;
                            if (Enumerable.Sum<FileInfo>(source: array, selector: delegate(FileInfo file)
                            {
                                return file.Length;
                            }) > 0L)
                                return true;
                        }
                    }
                }
            }
            // Joins a running build instead of starting another one.
            FontCacheBuilder.BuildFontCache(onStart: onStart, onCompleted: onCompleted);
            // Blocks the caller for up to 100 ms.
            return ((ManualResetEventSlim)FontCacheBuilder.FinishedSignal).Wait(timeout: TimeSpan.FromMilliseconds(100.0));
        }
    }
}
