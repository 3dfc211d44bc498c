/*
 * TaskItem represents one source video file queued for conversion, holding its conversion options,
 * preview and output results, progress, state and thumbnail. The constructor checks that the path
 * exists, sets the option defaults, builds a ConvertTask that points at the file, and captures the
 * profile that is current in ConverterManager. Only when IsValidMedia succeeds does it then read
 * the media information and build the thumbnail, in that order. All instances share two
 * single-slot semaphores and one logger.
 */
namespace VideoConverter
{
    using AssemConverter.Media.FFMpeg;
    using Framework.Component;
    using Framework.Helper;
    using Microsoft.VisualBasic;
    using System;
    using System.Collections.Concurrent;
    using System.ComponentModel;
    using System.Drawing;
    using System.IO;
    using System.Drawing.Imaging;
    using System.Runtime.CompilerServices;
    using VideoConverter.ProfileManager;
    using System.Windows.Forms;
    using System.Threading;
    using log4net;
    
    public partial class TaskItem : BindableBase
    {
        #region Event ConvertStateChanged

        public event EventHandler ConvertStateChanged;

        #endregion
 
        #region Event ConvertTaskChanged

        public event EventHandler ConvertTaskChanged;

        #endregion

        #region Event StateChanged

        public event EventHandler StateChanged;

        #endregion

        #region Event ThumbChanged

        public event EventHandler ThumbChanged;

        #endregion

        #region Event ProgressChanged

        public event EventHandler ProgressChanged;

        #endregion

        /// <summary>
        /// Both histories are keyed by profile track entries with values typed object, and they are
        /// concurrent so that different threads can touch them.
        /// </summary>
        public readonly ConcurrentDictionary<ProfileAudio, object> AudiosHistory;
        public readonly ConcurrentDictionary<ProfileSubtitle, object> SubtitlesHistory;

        /// <summary>
        /// Static with an initial and maximum count of 1, so at most one caller across all TaskItem
        /// instances holds each semaphore at a time.
        /// </summary>
        private static readonly SemaphoreSlim thumbnailSemaphore;
        private static readonly SemaphoreSlim convertSemaphore;
        private readonly BackgroundWorker backgroundWorker;

        private readonly Guid id;

        private static ILog log;
        public readonly FileInfo FileInfo;

        /// <summary>
        /// Stays null until the constructor assigns a watermark binding source.
        /// </summary>
        System.Windows.Forms.BindingSource watermarksSource = null;
        public System.Windows.Forms.BindingSource WatermarksSource
        {
        [MethodImpl(MethodImplOptions.NoInlining)] get => watermarksSource;
        [MethodImpl(MethodImplOptions.NoInlining)] set => watermarksSource = value;
        }

        bool initialized = false;

        /// <summary>
        /// The convert fields and the preview fields form matching sets of duration, size, output,
        /// profile and status, and their durations and sizes start at zero.
        /// </summary>
        TimeSpan convertDuration = TimeSpan.Zero;
        long convertSize = 0L;
        string convertOutput;
        ProfileManager.Profile convertProfile;
        string convertStatus;
        bool isConverting = false;
        bool isConverted;
        TimeSpan previewDuration = TimeSpan.Zero;
        long previewSize = 0L;
        string previewOutput;
        ProfileManager.Profile currentProfile;
        string previewStatus;
        TimeSpan elapsed = TimeSpan.Zero;
        double progress = 0.0;
        TimeSpan remaining = TimeSpan.Zero;
        TaskState state;
        ConvertTask convertTask;
        Image thumbnail = null;
        bool thumbnailLoaded = false;

        public Int32? CustomAudioBitRate { [MethodImpl(MethodImplOptions.NoInlining)] get => customAudioBitRate; [MethodImpl(MethodImplOptions.NoInlining)] set => customAudioBitRate = value; }
        Int32? customAudioBitRate;

        public Int32? CustomVideoBitRate { [MethodImpl(MethodImplOptions.NoInlining)] get => customVideoBitRate; [MethodImpl(MethodImplOptions.NoInlining)] set => customVideoBitRate = value; }
        Int32? customVideoBitRate;

        public DateTimeOffset InitTime { [MethodImpl(MethodImplOptions.NoInlining)] get => initTime; [MethodImpl(MethodImplOptions.NoInlining)] set => initTime = value; }
        DateTimeOffset initTime;

        public bool IsCrop { [MethodImpl(MethodImplOptions.NoInlining)] get => isCrop; [MethodImpl(MethodImplOptions.NoInlining)] set => isCrop = value; }
        bool isCrop;

        public bool IsCropOriginal { [MethodImpl(MethodImplOptions.NoInlining)] get => isCropOriginal; [MethodImpl(MethodImplOptions.NoInlining)] set => isCropOriginal = value; }
        bool isCropOriginal;

        public bool IsTrimKeep { [MethodImpl(MethodImplOptions.NoInlining)] get => isTrimKeep; [MethodImpl(MethodImplOptions.NoInlining)] set => isTrimKeep = value; }
        bool isTrimKeep;

        public bool NeedThumbnail { [MethodImpl(MethodImplOptions.NoInlining)] get => needThumbnail; [MethodImpl(MethodImplOptions.NoInlining)] set => needThumbnail = value; }
        bool needThumbnail;

        public Int32 Quality { [MethodImpl(MethodImplOptions.NoInlining)] get => quality; [MethodImpl(MethodImplOptions.NoInlining)] set => quality = value; }
        Int32 quality;

        public ConvertTask OriginalConvertTask { [MethodImpl(MethodImplOptions.NoInlining)] get => originalConvertTask; [MethodImpl(MethodImplOptions.NoInlining)] set => originalConvertTask = value; }
        ConvertTask originalConvertTask;

        public bool SettingTaskAudio { [MethodImpl(MethodImplOptions.NoInlining)] get => settingTaskAudio; [MethodImpl(MethodImplOptions.NoInlining)] set => settingTaskAudio = value; }
        bool settingTaskAudio;

        public bool SettingTaskSubtitle { [MethodImpl(MethodImplOptions.NoInlining)] get => settingTaskSubtitle; [MethodImpl(MethodImplOptions.NoInlining)] set => settingTaskSubtitle = value; }
        bool settingTaskSubtitle;

        private VideoConvert videoConvert;
        private VideoConvert previewConvert;
        private long lastUpdate;
        private TaskState previousState;

        /// <summary>
        /// Runs once per AppDomain before the first TaskItem is used, so the shared semaphores and
        /// the logger exist before any instance constructor runs.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] static TaskItem()
        {
            thumbnailSemaphore = new SemaphoreSlim(1, 1);

            convertSemaphore = new SemaphoreSlim(1, 1);

            log = log4net.LogManager.GetLogger(typeof(TaskItem));
        }

        #region Constructor

        /// <summary>
        /// Throws ArgumentNullException for a null path and FileNotFoundException when no file
        /// exists there, so a constructed item always refers to a file that existed at creation
        /// time.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] public TaskItem(string filePath)
        {
            #region Check

            var fileInfo = default(FileInfo);

            initialized = true;

            if (filePath == null)
                throw new ArgumentNullException(nameof(filePath));

            fileInfo = new FileInfo(filePath);
            // FileInfo is assigned before the existence check, so the exception can report the
            // resolved full path, for example the absolute form of a relative input.
            FileInfo = fileInfo;

            if (!fileInfo.Exists)
                throw new FileNotFoundException("没有找到此文件", FileInfo.FullName);

            #endregion

            // Each instance gets a fresh identifier, so two items created for the same file still
            // stay distinct.
            id = Guid.NewGuid();

            NeedThumbnail = true;

            // Every item starts in Validating, and this constructor changes nothing about that
            // state when IsValidMedia returns false.
            state = TaskState.Validating;

            // Defaults are keeping trimmed ranges, using the original crop and cropping disabled.
            isTrimKeep = true;

            isCropOriginal = true;

            isCrop = false;

            InitTime = DateTimeOffset.Now;

            // The ConvertTask keeps the path exactly as passed in, not FileInfo.FullName, so a
            // relative input stays relative here.
            convertTask = new ConvertTask
            {
                in_file = filePath,
            };

            // Setting DataSource to a type gives an empty list that already knows the
            // Watermark columns, so bound controls can show them before any watermark is
            // added.
            WatermarksSource = new SyncBindingSource { DataSource = typeof(Watermark) };

            // Captures whatever profile the manager holds at creation, so items created at
            // different times can start with different profiles.
            currentProfile = ConverterManager.Instance.CurProfile;

            AudiosHistory = new ConcurrentDictionary<ProfileAudio, object>();

            SubtitlesHistory = new ConcurrentDictionary<ProfileSubtitle, object>();

            // Media info is read before the thumbnail is created, and neither step runs for a file
            // that fails validation.
            if (IsValidMedia())
            {
                ReadMediaInfo(true);

                CreateThumbnail(true);
            }
        }

        #endregion
    }
}
