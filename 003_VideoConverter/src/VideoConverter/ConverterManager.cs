/*
 * Keeps one shared conversion manager for a page of queued conversion items: the constructor loads
 * codec, channel and profile tables from the embedded profile XML, and the first profile becomes
 * the current output profile. StartConvert works through the page's item list in order, hands each
 * item the current profile and quality and a fresh temporary folder, and pumps messages with
 * Application.DoEvents between steps. It can also join all outputs into one file behind a modal
 * progress dialog, then deletes the temporary folder. Shared static flags tie the members
 * together: IsConverting and IsConvertingOn raise change events on every set, and StopConvertAll
 * sets convertcancel, which the StartConvert loop polls.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Runtime.CompilerServices;
using System.Security.Permissions;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using Microsoft.VisualBasic.CompilerServices;
using CommonUtility;
using Framework.Extension;
using Framework.Helper;
using VideoConverter.ProfileManager;
using AssemConverter.Media.FFMpeg;


namespace VideoConverter
{
	public class ConverterManager : BindableBase  {
		#region 变量

		/// <summary>
		/// Raised by the IsConverting setter on every assignment, even when the value is unchanged,
		/// always with a null sender.
		/// </summary>
		public static event EventHandler ConvertStateChanged;
		/// <summary>
		/// Raised by the IsConvertingOn setter, which covers single-item runs from StartConvertOne
		/// and StopConverterOne.
		/// </summary>
		public static event EventHandler ConvertOnStateChanged;
        /// <summary>
        /// Copied into each task's Quality just before it starts; every new ConverterManager resets
        /// it to 0.
        /// </summary>
        public static int Quality { get; set; }       

        /// <summary>
        /// Set from the StartConvert argument and reset to false when that run ends.
        /// </summary>
        public static bool isMerge { get; set; }

	    /// <summary>
	    /// Assigning raises property-changed notifications under the names CurProfile and
	    /// CurrentProfileString.
	    /// </summary>
	    public Profile CurProfile {
			get { return curProfile; }
            set
            {
                curProfile = value;
                OnPropertyChanged(()=>CurProfile);               
                OnPropertyChanged(()=>CurrentProfileString);
            } 
		}

		/// <summary>
		/// Synchronized puts a lock on the type, so concurrent first reads build only one instance.
		/// The page passed in is whatever the static converterPage field holds, and only the
		/// constructor sets that field.
		/// </summary>
		public static ConverterManager Instance {
			[MethodImpl(MethodImplOptions.Synchronized)]
			get {
				if (_instance == null) {
                    _instance = new ConverterManager(converterPage); 
				} //if

				return _instance;
			} 
		}

	    public string CurrentProfileString { get; set; }
	    /// <summary>
	    /// Summarizes the first preset as "Name, presetName, videoString " with a trailing space,
	    /// or just the profile name when there are no presets. For example, with video H.264 at
	    /// 1280 by 720 and an audio part A, the video part is "H.264,1280/720, A". With only a
	    /// width it is "H.264,1280, A", and with neither width nor height it is "H.264, A".
	    /// </summary>
	    public string CurProfileString
	    {
            get
            {
                var retstr = string.Empty;

                if (CurProfile != null)
                {
                    if (CurProfile.Presets == null || CurProfile.Presets.Length == 0)
                    {
                        retstr = string.Format("{0}", CurProfile.Name);
                    }
                    else
                    {
                        string audioString;
                        // The bitrate part is left out when it is empty or equals "default" in any
                        // letter case. Otherwise "128" becomes "128k, ".
                        if (CurProfile.Presets[0].Audio == null)
                            audioString = string.Empty;
                        else
                            audioString = String.Format("{0},{1},{2}", CurProfile.Presets[0].Audio.Codec,
                                                  string.IsNullOrEmpty(CurProfile.Presets[0].Audio.BitRate) ||
                                                  string.Equals(CurProfile.Presets[0].Audio.BitRate, "default", StringComparison.OrdinalIgnoreCase)
                                                      ? string.Empty
                                                      : string.Format("{0}k, ", CurProfile.Presets[0].Audio.BitRate),
                                                  new DisplayString(CurProfile.Presets[0].Audio.Channels));

                        string profileName2;
                        // A preset with a Key shows the text LangHelper returns for that key; one
                        // without a Key shows its own Name.
                        if (string.IsNullOrEmpty(CurProfile.Presets[0].Key)) profileName2 = CurProfile.Presets[0].Name;
                        else profileName2 = LangHelper.GetLang(CurProfile.Presets[0].Key, "");

                        string videoString;
                        if (CurProfile.Presets[0].Video == null)
                            videoString = audioString;
                        else if (string.IsNullOrEmpty(CurProfile.Presets[0].Video.Width) && string.IsNullOrEmpty(CurProfile.Presets[0].Video.Height))
                            videoString = String.Format("{0}{2}{1}", CurProfile.Presets[0].Video.Codec, audioString,
                                                    string.IsNullOrEmpty(audioString) ? string.Empty : ", ");
                        else
                            videoString = String.Format("{0},{1}{4}{2}{5}{3}", CurProfile.Presets[0].Video.Codec,
                                                    CurProfile.Presets[0].Video.Width, CurProfile.Presets[0].Video.Height,
                                                    audioString,
                                                    !string.IsNullOrEmpty(CurProfile.Presets[0].Video.Width) && !string.IsNullOrEmpty(CurProfile.Presets[0].Video.Height)
                                                        ? "/"
                                                        : string.Empty,
                                                    string.IsNullOrEmpty(audioString) ? string.Empty : ", ");

                        retstr = string.Format("{0}, {1}, {2} ", CurProfile.Name, profileName2, videoString);
                    }
                }
                return retstr;
            }
	    }

        /// <summary>
        /// Backing field for IsConverting, which marks a batch run by StartConvert.
        /// </summary>
        private static bool isConverting = false;
        /// <summary>
        /// Set by StopConvertAll and reset at the start of StartConvert. The StartConvert loop
        /// reads it after each item and while waiting on busy items.
        /// </summary>
        public static bool convertcancel = false;
        private static bool isConvertingOn = false;

        private static bool isSuccess = false;
        
        #endregion
		private Profile curProfile;
        private static ConverterManager _instance = null;
        private static ConverterPage converterPage;
        List<ConvertTask> concat;
        /// <summary>
        /// Output paths of the items started in the current StartConvert run, in list order. This
        /// is the order handed to ContactFiles, and the list is cleared at the start of each run.
        /// </summary>
        List <string> outfiles; 

        /// <summary>
        /// Progress dialog for the merge step: created on demand and set back to null after it is
        /// closed.
        /// </summary>
        FormProgress ckForm = null;       
        
		#region 函数
		/// <summary>
		/// Each construction overwrites the shared static page that Instance and the conversion
		/// methods enumerate.
		/// </summary>
		public ConverterManager(ConverterPage Ctp) {
            concat = new List<ConvertTask>();
            outfiles = new List<string>();
            converterPage = Ctp;
		    Quality = 0;
			try {
				StringReader stream = new StringReader(Documents.profile);
	            var settings = new XmlReaderSettings
	                               {
	                                   IgnoreComments = true,
	                                   IgnoreWhitespace = true,
	                                   CloseInput = true
	                               };

	            XmlReader reader = XmlReader.Create(stream, settings);
				try  {
                    var serializer = new System.Xml.Serialization.XmlSerializer(typeof(XmlProfiles));
					var streamObj = serializer.Deserialize(reader) as XmlProfiles;
					if (streamObj != null) {
						// Fills the shared codec and channel tables from the same document that
						// supplies the profiles.
						CodecInfo.Codecs = streamObj.Codecs;
                        ChannelInfo.Channels = streamObj.Channels;
						if ((streamObj.Profiles != null) && (streamObj.Profiles.Length > 0)) {
							this.CurProfile = streamObj.Profiles[0];
						}
					}
				} finally {
					if (reader != null) ((IDisposable)(reader)).Dispose();
				}
			} catch (Exception ex) {
				// Setting and then clearing the Visual Basic error state leaves no trace of the
				// exception, so a bad profile document just leaves curProfile unset.
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			} //try


			Profile profile = this.curProfile;
			// Fallback when no profile was loaded: an MP4 profile with a single "Custom" preset,
			// MPEG-4 video and AAC audio, so Presets[0] exists.
			Profile profile2 = profile ?? new Profile {
                                             Name = "Default",
                                             Extension = "mp4",
                                             Presets = new[] {
                                                 new ProfilePreset { Name = "Custom", Video = new ProfileVideo { Codec = "MPEG-4"}, Audio = new ProfileAudio { Codec = "AAC" }}
                                             }
                                         };
			this.curProfile = profile2;
			// Going through the property as well raises the change notifications for the final
			// profile.
			this.CurProfile = profile2;
		} //Constructor

        public static void StartConvertOne(ConvertItem item)
        {
            // The folder name holds the current time, so separate runs get separate temp folders.
            // The time is written with digits only, so the name is one valid folder name in any
            // culture. If creation fails, the error is swallowed and conversion still goes ahead
            // with this path.
            string dir = Path.Combine(ConverterConfig.OutputDir, "tmpfile_@" + DateTimeOffset.Now.ToString("yyyyMMddHHmmssfff", CultureInfo.InvariantCulture));
            // Raises ConvertOnStateChanged before the item starts.
            IsConvertingOn = true;
            try
            {
                DirectoryInfo dinfo = new DirectoryInfo(dir);
                // A refused security demand throws and lands in the catch below, like a failed
                // Create.
                new FileIOPermission(FileIOPermissionAccess.AllAccess, dinfo.FullName).Demand();
                dinfo.Create();
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
            item.TaskItem_.Quality = Quality;
            // The single item always uses the profile as it stands, without the merge adjustments
            // StartConvert may make.
            item.TaskItem_.OutProfile = Instance.CurProfile;
            item.StartConvert(dir, false);
            Application.DoEvents();
            try
            {
                // Waits one second, then removes the temporary folder and everything in it. Any
                // failure, such as the folder never having been created, is swallowed.
                Thread.Sleep(1000);
                Directory.Delete(dir, true); //删除已用目录 
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
            
            IsConvertingOn = false;
        } //StartConvertOne

	    /// <summary>
	    /// Returns the full path of the first item whose path is not empty, or an empty string when
	    /// the list has no items.
	    /// </summary>
	    private string GetFirstFile()
	    {
	        string filename = string.Empty;
            foreach (var item in converterPage.ConvertPage.ItemsList)
            {
                filename = item.TaskItem_.FileInfo.FullName;
                if (!string.IsNullOrEmpty(filename))
                    break;
            }
            return filename;
	    }

	    /// <summary>
	    /// One batch run: make a temporary folder, optionally fix the profile for merging, start or
	    /// wait on each item in list order, optionally join the outputs, then clean up. IsSuccess
	    /// starts as true and turns false only on cancellation.
	    /// </summary>
	    public void StartConvert(bool MergeFiles = false)
		{
	        // Named the same way as in StartConvertOne: output folder plus "tmpfile_@" and the
	        // time as digits down to milliseconds.
	        string dir = Path.Combine(ConverterConfig.OutputDir, "tmpfile_@" + DateTimeOffset.Now.ToString("yyyyMMddHHmmssfff", CultureInfo.InvariantCulture));
            isMerge = MergeFiles;
            outfiles.Clear();
            IsConverting = true;
            IsSuccess = true;
            convertcancel = false;
            try
            {
                DirectoryInfo dinfo = new DirectoryInfo(dir);
                new FileIOPermission(FileIOPermissionAccess.AllAccess, dinfo.FullName).Demand();
                dinfo.Create();
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }

		    var profile = Instance.CurProfile;

	        if (isMerge) {
                TaskItem lastTask = null;
                // Only the last item's task is kept. It is marked for video-and-audio joining, and
                // its input values fill any gaps in the preset.
                foreach (var item in converterPage.ConvertPage.ItemsList)
                {
                    lastTask = item.TaskItem_;
                    Application.DoEvents();
                }

		        var presetVideo = profile.Presets[0].Video;
                if (presetVideo != null)
                {
                    lastTask.Task.concat_type = ConcatType.VideoAndAudio;

                    double frameRate;
                    // The frame rate counts only if it parses as a number under the invariant
                    // culture. The size counts only if both width and height are non-empty.
                    bool blfr = double.TryParse(presetVideo.FrameRate, NumberStyles.Any, CultureInfo.InvariantCulture, out frameRate);
                    bool blsize = !string.IsNullOrEmpty(presetVideo.Width) && !string.IsNullOrEmpty(presetVideo.Height);

                    // When size or frame rate is missing, a copy of the profile with concrete
                    // values is built, and every item started in this run gets that same copy. For
                    // example, an empty size with "30" fps on a 1920x1080 source gives Width
                    // "1920", Height "1080" and FrameRate "30".
                    if (!blsize || !blfr)
                    {
                        TaskItem item0 = lastTask;
                        Size? cropSize = null;

                        // For a cropped last item, the limits are the preset's numeric width and
                        // height, or the source resolution where they don't parse. These limits
                        // and the crop rectangle's width/height ratio go to GetCropRect, and its
                        // result becomes the target size.
                        if (item0 != null && item0.IsCrop)
                        {
                            int int_x;
                            if (int.TryParse(presetVideo.Width, NumberStyles.Any, CultureInfo.InvariantCulture, out int_x) == false) {
                                int_x = item0.Task.in_reso_w;
                            } //if
                            int maxwidth = int_x;

                            int int_y;
                            if (int.TryParse(presetVideo.Height, NumberStyles.Any, CultureInfo.InvariantCulture, out int_y) == false) {
                                int_y = item0.Task.in_reso_h;
                            } //if
                            int maxHeight = int_y;

                            Rectangle croprect = new Rectangle();
                            Rectangle srcrect = item0.Task.crop_rect;
                            CommonClass.GetCropRect(ref croprect, maxwidth, maxHeight, (double)srcrect.Width / srcrect.Height);
                            cropSize = new Size(croprect.Width, croprect.Height);
                        }

                        var newProfile = new Profile(profile);
                        var newPreset = new ProfilePreset(profile.Presets[0]);
                        // The copied preset gets its own Guid, so it is never the same preset as
                        // the original.
                        newPreset.Guid = Guid.NewGuid();
                        var newVideo = new ProfileVideo(presetVideo);
                        // The order of choice is crop size, then the preset's own size when both
                        // values were given, then the last item's input resolution, then "0" when
                        // there is no item.
                        newVideo.Width = cropSize.HasValue
                                             ? cropSize.Value.Width.ToString(CultureInfo.InvariantCulture)
                                             : blsize
                                                   ? presetVideo.Width
                                                   : item0 != null
                                                         ? Convert.ToString(item0.Task.in_reso_w, CultureInfo.InvariantCulture)
                                                         : "0";
                        newVideo.Height = cropSize.HasValue
                                              ? cropSize.Value.Height.ToString(CultureInfo.InvariantCulture)
                                              : blsize
                                                    ? presetVideo.Height
                                                    : item0 != null
                                                          ? Convert.ToString(item0.Task.in_reso_h, CultureInfo.InvariantCulture)
                                                          : "0";
                        newVideo.FrameRate = blfr
                                                 ? presetVideo.FrameRate
                                                 : item0 != null
                                                       ? Convert.ToString(item0.Task.in_framerate, CultureInfo.InvariantCulture)
                                                       : "0";
                        newPreset.Video = newVideo;
                        newProfile.Presets = new[] { newPreset };
                        profile = newProfile;
                    }
                }
	        } //if

            // The first item supplies the base name of the merge file, and the lowercase value of
            // its out_fname follows the dot in the merge file's extension.
            string firstFile = string.Empty;
            string outExt = string.Empty;
            bool stopped = false;

            foreach (var item in converterPage.ConvertPage.ItemsList)
            {                
	            var task = item.TaskItem_;
                if (string.IsNullOrEmpty(firstFile))
                    firstFile = task.FileInfo.FullName;
                if (string.IsNullOrEmpty(outExt))
                    outExt = task.Task.out_fname.ToLower();

                // Idle items are started with the shared profile, and their out_file is recorded.
                // An item that is already converting is instead polled every 100 ms until it
                // leaves that state or a cancel arrives, and its output is not added to outfiles.
                if (task.ConvertState != TaskItem.TaskState.Converting)
			    {
			        task.Quality = Quality;
                    task.OutProfile = profile;
                    item.StartConvert(dir, false);
                    outfiles.Add(task.Task.out_file);
                    Thread.Sleep(50);
                    Application.DoEvents();
			    }
                else
                {
                    while (task.ConvertState == TaskItem.TaskState.Converting && !stopped)
                    {
                        Thread.Sleep(100);
                        Application.DoEvents();
                        stopped = convertcancel;
                    }
                    if (stopped)
                        break;
                }

                // A cancel seen after an item marks the run as failed, and setting stopped also
                // skips the merge.
                if (convertcancel)
                {
                    IsSuccess = false;
                    stopped = true;
                    break;
                }
            }

            // The merge runs only when merging was requested, nothing stopped the loop, and the
            // application reports itself registered.
            if (isMerge && !stopped && CommonUtility.ProjectInfoManger.AppInfo.IsRegister)
            {
                // For example, a first file "clip.avi" with extension value "mp4" gives the name
                // part "clip_tmpfile_@" and the extension ".mp4" in the output folder.
                string mergeFile = PathExt.GetValidPath(ConverterConfig.OutputDir, Path.GetFileNameWithoutExtension(firstFile) + "_tmpfile_@", "." + outExt, null);

	            //启动进度
                if(ckForm==null)
                    ckForm = new FormProgress();
                // The progress dialog is shown modally on the UI thread, while ContactFiles blocks
                // this thread until the join ends. The dialog is then closed on the UI thread too.
                converterPage.BeginInvoke(new Action(gp));

                Application.DoEvents();
                // Joins the recorded outputs into mergeFile in the order they were started.
                CommonClass.ContactFiles(mergeFile, outfiles);
                try
                {
                    if (ckForm != null)
                    {
                        // Invoke closes the dialog on the page's thread and waits for it. Clearing
                        // ckForm afterwards makes the next merge create a new dialog, and a
                        // failure while closing is swallowed.
                        converterPage.Invoke(new Action(ckForm.Close));
                        ckForm = null;
                    }
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    ProjectData.ClearProjectError();
                }
            }

            // The finally block clears IsConverting, which raises ConvertStateChanged, even if the
            // cleanup throws something other than what the inner catch handles.
            try {
                try
                {
                    Thread.Sleep(1000);
                    Directory.Delete(dir, true); //删除已用目录
                } catch(Exception ex) {
                    ProjectData.SetProjectError(ex);
                    ProjectData.ClearProjectError();
                }
            } finally
            {
                IsConverting = false;
            }            
            
            isMerge = false;
		} //StartConvert

	    /// <summary>
	    /// Sets the cancel flag first so a running StartConvert loop stops, then stops every item
	    /// that is still converting, skipping null entries. IsConverting is cleared at once,
	    /// without waiting for that loop to finish.
	    /// </summary>
	    public void StopConvertAll() {
            convertcancel = true;

            foreach (var item in converterPage.ConvertPage.ItemsList)
            {
                if (item == null)
                    continue;
                if (item.TaskItem_.ConvertState == TaskItem.TaskState.Converting)
                {
                    item.TaskItem_.StopConvert();
                }
                Application.DoEvents();
            }
	        IsSuccess = false;
            IsConverting = false;
		}

        /// <summary>
        /// Stops only the given item and marks the result as failed. It leaves convertcancel
        /// untouched, so a batch loop is not told to stop.
        /// </summary>
        public static void StopConverterOne(ConvertItem item) {
            item.TaskItem_.StopConvert();
            IsSuccess = false;
            IsConvertingOn = false;
        }

		public static bool IsConverting {
			get {
				return isConverting;
			} 
			set {
                isConverting = value;
				EventHandler handler = ConvertStateChanged;

				if (handler != null) {
					handler(null, new EventArgs());
				} 
			} 
		} //IsConverting

        public static bool IsConvertingOn
        {
            get
            {
                return isConvertingOn;
            }
            set
            {
                isConvertingOn = value;
                EventHandler handlerOn = ConvertOnStateChanged;
                if(handlerOn !=null)
                {
                    handlerOn(null, new EventArgs());
                }
            }
        }

        /// <summary>
        /// Has no change event: StartConvert sets it to true, and a cancel or either stop method
        /// sets it to false.
        /// </summary>
        public static bool IsSuccess
        {
            get { return isSuccess; }
            set { isSuccess = value; }
        }
		#endregion

        /// <summary>
        /// Runs on the page's thread through BeginInvoke. ShowDialog blocks there until
        /// StartConvert closes the dialog through Invoke after the merge.
        /// </summary>
        private void gp()
        {
            ckForm.fileName = LangHelper.GetLang("MergingFiles", "Merging files...");
            Application.DoEvents();
            ckForm.ShowDialog(); 
        }
    } //Class ConverterManager
} 
