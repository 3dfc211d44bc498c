/*
 * Sets up and tears down shared converter state. Initialize loads the default languages, then the
 * current language, the converter config and the FFmpeg library, in that order. UnInitialize saves
 * the config and then quits FFmpeg. Both are Synchronized, so on this static class they lock on
 * the type and cannot overlap.
 */
using System;
using System.Collections.Concurrent;
using System.Reflection;
using System.Runtime.CompilerServices;
using AssemConverter.Media.FFMpeg;
using CommonUtility;
using CommonUtility.LangUtils;
using log4net;
using log4net.Appender;
using log4net.Layout;
using log4net.Repository;
using log4net.Repository.Hierarchy;

namespace VideoConverter {
    public static class Initialization {

        /// <summary>
        /// Thread-safe bag, so disposables can be added from any thread; DisposeAll empties it.
        /// </summary>
        private static readonly ConcurrentBag<IDisposable> disposables;

        private static ILog log;

        static Initialization() {
            disposables = new ConcurrentBag<IDisposable>();

            log = LogManager.GetLogger(typeof(Initialization));
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public static void Initialize() {
            // load default languages
            Languages.Initilize();

            LangHelper.Load(AppSettings.languageCurrent);

            // load converer config
            ConverterConfig.Load();

            // load ffmpeg dll
            CommonClass.InitFFMpegDll(true);
        }

        private static void OnApplicationExit() {

        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public static void UnInitialize() {
            // save converter config
            ConverterConfig.Save();

            CommonClass.FFMpegQuit();
        }

        private static void DisposeAll() {
            IDisposable item;
            // A failed TryTake, for example when another thread took the item first, just loops
            // again; null entries are dropped without disposal.
            while (!disposables.IsEmpty) {
                if (disposables.TryTake(out item) && item != null) {
                    item.Dispose();
                }
            }
        }

        private static void ShutdownLogging() {
            // Shuts down the log4net repository for this assembly, closing its appenders.
            LogManager.ShutdownRepository(Assembly.GetExecutingAssembly());
        }

    }
}
