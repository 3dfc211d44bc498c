/*
 * Builds a font cache configuration and makes sure a font cache exists, starting a background
 * build when none is found. EnsureFontCache replaces placeholders in the text from
 * AppPaths.dJKrbTZefI(), writes the result beside the executable, and returns early if the cache
 * folder it names already holds data. Otherwise QueueFontInit runs CommonClass.InitFonts on a
 * below-normal-priority task, one build at a time. When the task ends, a continuation on the
 * caller's synchronization context passes every queued callback the completion state. That state
 * is set by the InitFish handler, not by the task ending.
 */
using System;
using System.Collections.Concurrent;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Security.Permissions;
using System.Text.RegularExpressions;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using AssemConverter.Media.FFMpeg;
using CommonUtility;
using Framework.SystemEx;
using PathProvider;
using Path = System.IO.Path;

namespace FontCacheSupport
{
    internal static class FontCacheHelper
    {
        /// <summary>
        /// Set only by OnInitFish on a TASK_FINISH report and reset when a new build starts;
        /// EnsureFontCache waits on it for up to 100 ms.
        /// </summary>
        private static readonly ManualResetEventSlim CompleteEvent = new ManualResetEventSlim();
        /// <summary>
        /// Set while a build is in flight, so later QueueFontInit calls only queue their callback.
        /// </summary>
        private static readonly ManualResetEventSlim RunningEvent = new ManualResetEventSlim();
        /// <summary>
        /// Holds the callback from every queue call until the build ends; null entries are queued
        /// and then skipped when drained.
        /// </summary>
        public static readonly ConcurrentQueue<Action<bool>> PendingCallbacks = new ConcurrentQueue<Action<bool>>();

        public static bool IsInitRunning => RunningEvent.IsSet;

        public static bool IsInitCompleted => CompleteEvent.IsSet;

        static FontCacheHelper()
        {
            // If a build ends without a TASK_FINISH report, IsInitCompleted stays false and the
            // callbacks receive false.
            CommonClass.InitFish += OnInitFish;
        }

        public static bool EnsureFontCache(Action onQueued = null, Action<bool> onFinished = null)
        {
            var text = AppPaths.dJKrbTZefI();
            // Matching ignores case, so "SAFE_NAME=FONTS" also becomes the system fonts folder
            // path.
            text = Regex.Replace(text, "safe_name=fonts", Environment.GetFolderPath(Environment.SpecialFolder.Fonts),
                RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant);
            text = Regex.Replace(text, "safe_name=common_appdatafolder",
                Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
                    ProjectInfoManger.AppInfo.CompanyName, ProjectInfoManger.AppInfo.ProductName, "fontcache"),
                RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant);
            // Write failures, including a failed permission demand, are discarded so the cache
            // check below still runs.
            try
            {
                var text2 = Path.Combine(Application.StartupPath, StringResources.Strings.b3NQqpJBCh(42214));
                new FileIOPermission(FileIOPermissionAccess.AllAccess, text2).Demand();
                File.WriteAllText(text2, text);
            }
            catch (Exception projectError)
            {
                ProjectData.SetProjectError(projectError);
                ProjectData.ClearProjectError();
            }

            // Skips the build only if both files exist and the resolved cache folder has files
            // totalling more than zero bytes; an empty folder or zero-length files lead to a
            // rebuild.
            if (File.Exists(StringResources.Strings.b3NQqpJBCh(42258)))
            {
                var text3 = Path.Combine(new[] { Application.StartupPath, StringResources.Strings.b3NQqpJBCh(42214) });
                if (File.Exists(text3))
                {
                    var directoryInfo = new DirectoryInfo(CommonClass.GetFontCachePath(text3));
                    if (directoryInfo.Exists)
                    {
                        var array = directoryInfo.GetFiles();
                        if (array.Any() && array.Sum(file => file.Length) > 0L)
                        {
                            return true;
                        }
                    }
                }
            }

            QueueFontInit(onQueued, onFinished);
            // True only if the build signals completion within 100 ms; otherwise onFinished
            // reports the result later.
            return CompleteEvent.Wait(TimeSpan.FromMilliseconds(100.0));
        }

        private static void OnInitFish(object sender, object e)
        {
            var progress_EventData = sender as Progress_EventData;
            if (progress_EventData.taskstate == Taskstate.TASK_FINISH)
            {
                CompleteEvent.Set();
            }
        }

        /// <summary>
        /// Synchronized makes the running check and set atomic, so concurrent callers cannot start
        /// two builds.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        public static void QueueFontInit(Action onQueued = null, Action<bool> onFinished = null)
        {
            // Queued before the running check, so callers that arrive mid-build are answered by
            // that build's continuation.
            PendingCallbacks.Enqueue(onFinished);
            onQueued?.Invoke();

            if (IsInitRunning)
            {
                return;
            }

            RunningEvent.Set();
            CompleteEvent.Reset();
            Task.Factory.StartNew(() =>
                    {
                        try
                        {
                            CommonClass.InitFonts();
                        }
                        finally
                        {
                            // Cleared before the continuation runs, even when the build throws, so
                            // a callback that retries can start a new build.
                            RunningEvent.Reset();
                        }
                    }, CancellationToken.None, TaskCreationOptions.None,
                    PriorityScheduler.BelowNormal)
                .ContinueWith(delegate
                {
                    // Read once, so every drained callback gets the same result.
                    var completed = IsInitCompleted;
                    while (PendingCallbacks.TryDequeue(out var value))
                    {
                        value?.Invoke(completed);
                    }
                }, CancellationToken.None, TaskContinuationOptions.None,
                    TaskScheduler.FromCurrentSynchronizationContext());
        }
    }
}
