/*
 * Handles user actions on one conversion row: choosing an audio or subtitle track, deleting the
 * row, and opening the edit, trim and player dialogs. It also handles the task events that repaint
 * the row. Track choices are written straight into TaskItem_.Task as a stream index, external
 * audio or subtitle info, and the change flag. The "new" placeholder entries instead open a file
 * dialog, insert the picked file at the top of the combo and select it. Modal dialogs share one
 * pattern: key events are switched off on the owner form before ShowDialog and back on in a
 * FormClosed closure.
 */
namespace VideoConverter
{
    using AppCore;
    using AssemConverter.Media.FFMpeg;
    using CommonUtility;
    using global::Controls.GControl;
    using Framework;
    using Framework.Extension;
    using Controls;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Globalization;
    using System.Linq;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    using VideoConverter.ProfileManager;

    public partial class ConvertItem : UserControl
    {
        /// <summary>
        /// Routes a chosen audio entry into the task. A StreamInfo is a track inside the source, so
        /// its index is stored and any external audio is dropped. A saved ProfileAudio means an
        /// external file, marked by audio_stream = -1. Either way change is set to true. The IsNew
        /// placeholder does not touch the task. It lets the user pick a file, and the combo is
        /// reset to e.OldValue on cancel or when the file has a negative duration.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cmbAudio_SelectedItemChanged(object sender, global::Controls.GControl.GComboBox<object>.SelectedItemChangedEventArgs<object> e)
        {
            global::VideoConverter.ProfileManager.StreamInfo stream = e.NewValue as global::VideoConverter.ProfileManager.StreamInfo;
            if (stream != null)
            {
                this.TaskItem_.Task.audio_stream = stream.Index;
                this.TaskItem_.Task.external_audioinfo = null;
                this.TaskItem_.Task.change = true;
            }
            global::VideoConverter.ProfileManager.ProfileAudio profileAudio = e.NewValue as global::VideoConverter.ProfileManager.ProfileAudio;
            if (profileAudio != null)
            {
                if (!profileAudio.IsNew)
                {
                    this.TaskItem_.Task.audio_stream = -1;
                    this.TaskItem_.Task.external_audioinfo = (global::AssemConverter.Media.FFMpeg.ExternalAudioInfo)profileAudio.AudioInfo;
                    this.TaskItem_.Task.change = true;
                }
                else
                {
                    // The extension list is used twice: sorted for the dialog label, and in this
                    // order for the pattern list.
                    string[] audioExts = new string[]
                    {
                        "AAC",
                        "MP3",
                        "WMA",
                        "WAV",
                        "AC3",
                        "DTS",
                        "TRUEHD",
                        "FLAC",
                        "M4A",
                        "OGG"
                    };
                    string separator = ";";
                    string seed = string.Empty;
                    Func<string, string, string> func;
                    if ((func = ConvertItem.TrackChooserLambdas.joinWithSemicolon) == null)
                    {
                        func = (ConvertItem.TrackChooserLambdas.joinWithSemicolon = new Func<string, string, string>(ConvertItem.TrackChooserLambdas.Instance.JoinWithSemicolon));
                    }
                    // Aggregate from an empty seed gives ";AAC;MP3;...;OGG". Trimming the
                    // semicolons, splitting, Distinct and the blank filter leave the ten names, so
                    // a name added twice to the array appears once in the label.
                    IEnumerable<string> distinctExts = audioExts.Aggregate(seed, func).Trim(";".ToCharArray()).Split(separator.ToCharArray(), StringSplitOptions.RemoveEmptyEntries).Distinct<string>();
                    Func<string, bool> func2;
                    if ((func2 = ConvertItem.TrackChooserLambdas.isNotBlank) == null)
                    {
                        func2 = (ConvertItem.TrackChooserLambdas.isNotBlank = new Func<string, bool>(ConvertItem.TrackChooserLambdas.Instance.IsNotBlank));
                    }
                    IEnumerable<string> filteredExts = distinctExts.Where(func2);
                    Func<string, string> keySelector;
                    if ((keySelector = ConvertItem.TrackChooserLambdas.sameText) == null)
                    {
                        keySelector = (ConvertItem.TrackChooserLambdas.sameText = new Func<string, string>(ConvertItem.TrackChooserLambdas.Instance.SameText));
                    }
                    // Sorting with OrdinalIgnoreCase gives
                    // "AAC;AC3;DTS;FLAC;M4A;MP3;OGG;TRUEHD;WAV;WMA": "AAC" comes before "AC3", and
                    // '4' orders before 'P'.
                    string joinedExts = string.Join(separator, filteredExts.OrderBy(keySelector, StringComparer.OrdinalIgnoreCase));
                    OpenFileDialog ofdExtAudio = new OpenFileDialog
                    {
                        RestoreDirectory = true,
                        Multiselect = false,
                        SupportMultiDottedExtensions = true
                    };
                    Func<string, string, string> filterFunc;
                    if ((filterFunc = ConvertItem.TrackChooserLambdas.joinAsPatterns) == null)
                    {
                        filterFunc = (ConvertItem.TrackChooserLambdas.joinAsPatterns = new Func<string, string, string>(ConvertItem.TrackChooserLambdas.Instance.JoinAsPatterns));
                    }
                    // The filter has the form "label(*.list)|patterns": the label shows the joined
                    // extension string, and the third format argument, "*.AAC;*.MP3;...", is the
                    // pattern list.
                    ofdExtAudio.Filter = string.Format("{0}(*.{1})|{2}", LangHelper.GetLang("SelectAudio", "*Select audio stream file"), joinedExts, audioExts.Aggregate(string.Empty, filterFunc).Trim(";".ToCharArray()));
                    // False keeps the older-style Windows file dialog rather than the Vista-style
                    // one.
                    ofdExtAudio.AutoUpgradeEnabled = false;
                    try
                    {
                        // The placeholder is what is selected now, so cancelling puts the previous
                        // entry back; otherwise the "new" item would stay selected with no file
                        // behind it.
                        if (ofdExtAudio.ShowDialog(base.FindForm()) != DialogResult.OK)
                        {
                            this.cmbAudio.SelectedItem = RuntimeHelpers.GetObjectValue(e.OldValue);
                        }
                        else
                        {
                            ConvertItem.AudioFileClosure closure = new ConvertItem.AudioFileClosure();
                            string fileName = ofdExtAudio.FileName;
                            global::VideoConverter.ProfileManager.ExternalAudioInfo audioInfo = new global::VideoConverter.ProfileManager.ExternalAudioInfo();
                            audioInfo.AudioPath = fileName;
                            // A negative duration rejects the file: the selection is rolled back
                            // as on cancel and nothing is added to the combo.
                            audioInfo.Duration = CommonClass.GetMediaDuration(fileName, true);
                            closure.audioInfo = audioInfo;
                            if (closure.audioInfo.Duration < 0L)
                            {
                                this.cmbAudio.SelectedItem = RuntimeHelpers.GetObjectValue(e.OldValue);
                            }
                            else
                            {
                                // Entries whose AudioInfo equals the new info under == are removed
                                // first, so the same file is not listed twice. ToArray copies them
                                // out, because removing from Items while enumerating it would
                                // fail.
                                this.cmbAudio.Items.OfType<global::VideoConverter.ProfileManager.ProfileAudio>().Where(new Func<global::VideoConverter.ProfileManager.ProfileAudio, bool>(closure.IsSameAudio)).ToArray<global::VideoConverter.ProfileManager.ProfileAudio>().ForEach(new Action<global::VideoConverter.ProfileManager.ProfileAudio>(this.RemoveAudioItem));
                                // The new entry goes to the top and is selected; the task fields
                                // are not set in this branch.
                                this.cmbAudio.Items.Insert(0, new global::VideoConverter.ProfileManager.ProfileAudio(closure.audioInfo));
                                this.cmbAudio.SelectedIndex = 0;
                            }
                        }
                    }
                    finally
                    {
                        // Disposing in finally releases the dialog even if ShowDialog or the
                        // duration probe throws.
                        if (ofdExtAudio != null)
                        {
                            ofdExtAudio.Dispose();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Follows the audio handler's flow for subtitles. A StreamInfo stores its index in
        /// subtitle_stream, a saved ProfileSubtitle sets subtitle_stream to -1 and copies its
        /// SubInfo, and the IsNew placeholder opens a file dialog. Unlike audio, a StreamInfo
        /// leaves sub_info as it was, and a picked file is accepted without any probe.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cmbSubtitle_SelectedItemChanged(object sender, global::Controls.GControl.GComboBox<object>.SelectedItemChangedEventArgs<object> e)
        {
            global::VideoConverter.ProfileManager.StreamInfo stream = e.NewValue as global::VideoConverter.ProfileManager.StreamInfo;
            if (stream != null)
            {
                this.TaskItem_.Task.subtitle_stream = stream.Index;
                this.TaskItem_.Task.change = true;
            }
            global::VideoConverter.ProfileManager.ProfileSubtitle profileSub = e.NewValue as global::VideoConverter.ProfileManager.ProfileSubtitle;
            if (profileSub != null)
            {
                if (!profileSub.IsNew)
                {
                    this.TaskItem_.Task.subtitle_stream = -1;
                    this.TaskItem_.Task.sub_info = (global::AssemConverter.Media.FFMpeg.SubtitleInfo)profileSub.SubInfo;
                    this.TaskItem_.Task.change = true;
                }
                else
                {
                    OpenFileDialog ofdSubtitle = new OpenFileDialog
                    {
                        RestoreDirectory = true,
                        Multiselect = false,
                        SupportMultiDottedExtensions = true
                    };
                    Func<string, string, string> func;
                    if ((func = ConvertItem.TrackChooserLambdas.translationOrFallback) == null)
                    {
                        func = (ConvertItem.TrackChooserLambdas.translationOrFallback = new Func<string, string, string>(ConvertItem.TrackChooserLambdas.Instance.TranslationOrFallback));
                    }
                    // Folded with TranslationOrFallback from an empty seed. The first step returns
                    // the translated filter, and the second keeps it unless GetLang gave null or
                    // empty; in that case the built-in pattern string becomes the filter.
                    ofdSubtitle.Filter = new string[]
                    {
                        LangHelper.GetLang("SelectSubtitlesFile", "Subtitles files(*.ass;*.ssa;*.srt;*.scc;*.stl;*.dfxp;*.ttml;*.xml;*.sami;*.smi;*.ttxt;*.powerdivx;*.vobsub)|*.ass;*.ssa;*.srt;*.scc;*.stl;*.dfxp;*.xml;*.sami;*.smi;*.ttxt;*.powerdivx;*.idx|*|*.*"),
                        "*.ass;*.ssa;*.srt;*.scc;*.stl;*.dfxp;*.xml;*.sami;*.smi;*.ttxt;*.powerdivx;*.idx|*.*"
                    }.Aggregate(string.Empty, func).Trim(";".ToCharArray());
                    ofdSubtitle.AutoUpgradeEnabled = false;
                    try
                    {
                        if (ofdSubtitle.ShowDialog(base.FindForm()) != DialogResult.OK)
                        {
                            this.cmbSubtitle.SelectedItem = RuntimeHelpers.GetObjectValue(e.OldValue);
                        }
                        else
                        {
                            ConvertItem.SubtitleFileClosure closure = new ConvertItem.SubtitleFileClosure();
                            // The Graphics object is needed only to measure the font and is
                            // disposed in finally before the subtitle info is built.
                            Graphics g = base.CreateGraphics();
                            float size;
                            try
                            {
                                // The starting font size is measured against the task's output
                                // width, out_reso_w, at the moment the file is picked; a later
                                // change of output size does not update it here.
                                size = GraphicsExt.GetNearestFontSize(g, AppCore.PFonts.DefaultSubtitleFontFamily, (float)this.TaskItem_.Task.out_reso_w, "S", 0.1f, 1f, 1000f);
                            }
                            finally
                            {
                                if (g != null)
                                {
                                    g.Dispose();
                                }
                            }
                            global::VideoConverter.ProfileManager.SubtitleInfo subtitleInfo = new global::VideoConverter.ProfileManager.SubtitleInfo();
                            subtitleInfo.SubtitlesPath = ofdSubtitle.FileName;
                            FontParam fontParam = default(FontParam);
                            // 1033 is the English (United States) language id, so the font name is
                            // stored in English whatever the UI language.
                            fontParam.pFontname = AppCore.PFonts.DefaultSubtitleFontFamily.GetName(1033);
                            // InvariantCulture keeps '.' as the decimal separator, so 23.5 is
                            // written as "23.5" and not "23,5" under a culture that uses commas.
                            fontParam.pFontSize = size.ToString(CultureInfo.InvariantCulture);
                            subtitleInfo.SubtitleParams = fontParam;
                            closure.subtitleInfo = subtitleInfo;
                            // Removes earlier entries for the same subtitle info under ==, copied
                            // to an array first so Items is not changed mid-enumeration. It then
                            // puts the new entry on top and selects it.
                            this.cmbSubtitle.Items.OfType<global::VideoConverter.ProfileManager.ProfileSubtitle>().Where(new Func<global::VideoConverter.ProfileManager.ProfileSubtitle, bool>(closure.IsSameSubtitle)).ToArray<global::VideoConverter.ProfileManager.ProfileSubtitle>().ForEach(new Action<global::VideoConverter.ProfileManager.ProfileSubtitle>(this.RemoveSubtitleItem));
                            this.cmbSubtitle.Items.Insert(0, new global::VideoConverter.ProfileManager.ProfileSubtitle(closure.subtitleInfo));
                            this.cmbSubtitle.SelectedIndex = 0;
                        }
                    }
                    finally
                    {
                        if (ofdSubtitle != null)
                        {
                            ofdSubtitle.Dispose();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Raises the delete event only when IsEnabled(this) passes and, if
        /// ConverterConfig.ConfirmOnDelete is set, the user answers Yes. Any other answer,
        /// including closing the box, cancels.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnDeleteClick(object sender, EventArgs e)
        {
            if (!IsEnabled(this))
            {
                return;
            }
            if (ConverterConfig.ConfirmOnDelete && FormMsgBox.Show(this.FindForm(), LangHelper.GetLang("IDS_delete_confirm_title", "*Confirm Delete"), LangHelper.GetLang("IDS_delete_confirm_content", "*Are you sure you want to delete this item?"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
            {
                return;
            }
            // Copying the delegate to a local first means an unsubscribe between the null check
            // and the call cannot cause a NullReferenceException.
            EventHandler handler = this._eventHandler;
            if (handler != null)
            {
                handler(this, new EventArgs());
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnPlayClick(object sender, EventArgs e)
        {
            this.ShowPlayerForm(this.TaskItem_, true);
        }

        /// <summary>
        /// Opens the edit dialog modally on the given tab name; the callers here pass "Size",
        /// "Advanced", "tabPageCrop" and "tabPageEffect". Nothing opens without a task, task data
        /// or an owning form. Key events on the owner are suspended with false before ShowDialog
        /// and re-enabled by EditFormClosure, which then calls Updates on the row.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowEditForm(TaskItem task, string tabPage = "")
        {
            if (task == null || task.Task == null)
            {
                return;
            }
            ConvertItem.EditFormClosure closure = new ConvertItem.EditFormClosure
            {
                item = this,
                owner = base.FindForm()
            };
            if (closure.owner == null)
            {
                return;
            }
            FormEdit formEdit = new FormEdit(task);
            // FormClosed is hooked before ShowDialog and fires before ShowDialog returns, so the
            // owner's key events are back on by the time this method ends.
            formEdit.FormClosed += new FormClosedEventHandler(closure.OnEditFormClosed);
            XConsole.SuspendKeyEvent(closure.owner, false);
            formEdit.TabPageSelected = tabPage;
            formEdit.ShowDialog(closure.owner);
        }

        /// <summary>
        /// Opens the player dialog modally; it returns early without a task, task data or owning
        /// form. The closure only re-enables key events on close, so the row is not refreshed
        /// afterwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowPlayerForm(TaskItem task, bool play = true)
        {
            if (task == null || task.Task == null || base.FindForm() == null)
            {
                return;
            }
            ConvertItem.PlayerFormClosure closure = new ConvertItem.PlayerFormClosure
            {
                owner = base.FindForm()
            };
            FormPlayer formPlayer = new FormPlayer
            {
                PlayTask = task
            };
            formPlayer.FormClosed += new FormClosedEventHandler(closure.OnPlayerFormClosed);
            XConsole.SuspendKeyEvent(closure.owner, false);
            formPlayer.ShowDialog(closure.owner);
        }

        /// <summary>
        /// Opens the trim dialog under the owning form, handling key events as ShowEditForm does,
        /// but its closure does not call Updates.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowTrimForm(TaskItem task)
        {
            if (task == null || task.Task == null)
            {
                return;
            }
            ConvertItem.TrimFormClosure closure = new ConvertItem.TrimFormClosure
            {
                owner = base.FindForm()
            };
            if (closure.owner == null)
            {
                return;
            }
            FormTrim formTrim = new FormTrim(task);
            formTrim.FormClosed += new FormClosedEventHandler(closure.OnTrimFormClosed);
            XConsole.SuspendKeyEvent(closure.owner, false);
            formTrim.ShowDialog(closure.owner);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnTrimClick(object sender, EventArgs e)
        {
            this.ShowTrimForm(this.TaskItem_);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnSizeClick(object sender, EventArgs e)
        {
            this.ShowEditForm(this.TaskItem_, "Size");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnAdvancedClick(object sender, EventArgs e)
        {
            this.ShowEditForm(this.TaskItem_, "Advanced");
        }

        /// <summary>
        /// Handles ConvertStateChanged, which Setup hooks up. Invoke runs OnConvertStateChanged on
        /// the UI thread and blocks the raising thread until it finishes; it needs the control's
        /// handle to exist.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InvokeFirstHandler(object sender, EventArgs args)
        {
            base.Invoke(new Action(this.OnConvertStateChanged), new object[0]);
        }

        /// <summary>
        /// Runs UpdateProgressDisplay on whichever thread raised the event, with no marshalling.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void RunSecondHandler(object sender, EventArgs args)
        {
            this.UpdateProgressDisplay();
        }

        /// <summary>
        /// Handles ConvertTaskChanged with two separate Invoke calls: the first refills the audio
        /// and subtitle lists, the second repaints the output panel to show the new task settings.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InvokeThirdHandler(object sender, EventArgs args)
        {
            base.Invoke(new Action(this.RefreshTaskItem), new object[0]);
            base.Invoke(new Action(this.pnlDestInfo.Invalidate), new object[0]);
        }

        /// <summary>
        /// Reloads both track combos from the task, audio first, then subtitles.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void RefreshTaskItem()
        {
            this.SetAudio(this.TaskItem_);
            this.SetSubtitle(this.TaskItem_);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void RefreshTaskDisplay()
        {
            this.SetSubtitle(this.TaskItem_);
        }

        /// <summary>
        /// Handles StateChanged by refreshing only the subtitle list, called directly on the
        /// raising thread.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HandleEventFinished(object sender, EventArgs args)
        {
            this.RefreshTaskDisplay();
        }

        /// <summary>
        /// Hands this row to ConverterManager.StartConvertOne.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void StartConvertThis()
        {
            ConverterManager.StartConvertOne(this);
        }

        /// <summary>
        /// Serves as the ForEach action in cmbAudio_SelectedItemChanged, run over an array copy of
        /// the matching items.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void RemoveAudioItem(global::VideoConverter.ProfileManager.ProfileAudio audio)
        {
            this.cmbAudio.Items.Remove(audio);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void RemoveSubtitleItem(global::VideoConverter.ProfileManager.ProfileSubtitle subtitle)
        {
            this.cmbSubtitle.Items.Remove(subtitle);
        }

        /// <summary>
        /// Each static forwarder takes an object, casts it and makes one call; a target of the
        /// wrong type throws InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DisposeObject(object target)
        {
            ((IDisposable)target).Dispose();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DisposeContainer(object target, bool disposing)
        {
            ((ConvertItem)target).Dispose(disposing);
        }

        /// <summary>
        /// Returns a constant; AlwaysFalse below is its counterpart.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool AlwaysTrue()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool AlwaysFalse()
        {
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SuspendControlLayout(object target)
        {
            ((Control)target).SuspendLayout();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void BeginInitComponent(object target)
        {
            ((ISupportInitialize)target).BeginInit();
        }

        /// <summary>
        /// Does the same as SuspendControlLayout.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SuspendChildLayout(object target)
        {
            ((Control)target).SuspendLayout();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetAnchor(object target, AnchorStyles anchor)
        {
            ((Control)target).Anchor = anchor;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Color GetTransparentColor()
        {
            return Color.Transparent;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetBackColor(object target, Color color)
        {
            ((Control)target).BackColor = color;
        }

        /// <summary>
        /// Casts both arguments, so collection must be a Control.ControlCollection and control a
        /// Control.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddControl(object collection, object control)
        {
            ((Control.ControlCollection)collection).Add((Control)control);
        }
    

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnCrop_Click(object sender, EventArgs e)
        {
            this.ShowEditForm(this.TaskItem_, "tabPageCrop");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnEffect_Click(object sender, EventArgs e)
        {
            this.ShowEditForm(this.TaskItem_, "tabPageEffect");
        }

        /// <summary>
        /// Unlike OnSizeClick, which opens the edit form on its "Size" tab, this opens
        /// ShowOutputSizeDialog.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnSize_Click(object sender, EventArgs e)
        {
            this.ShowOutputSizeDialog(this.TaskItem_);
        }

        private void ConvertItem_MouseLeave(object sender, EventArgs e)
        {
            // The hover state is reset in OnMouseLeave (ConvertItem.ConvertState.Designer.cs), which raises this.
        }

        /// <summary>True while the row's source is usable media that is still on disk.</summary>
        internal bool VerifyTaskSource()
        {
            // The && short-circuits, so the disk is checked only for tasks that are not Invalid.
            // File.Exists returns false rather than throwing for a missing or inaccessible path.
            return TaskItem_.ConvertState != TaskItem.TaskState.Invalid && System.IO.File.Exists(TaskItem_.FileInfo.FullName);
        }

        /// <summary>
        /// Runs the action directly on the UI thread, and through a blocking Invoke from any other
        /// thread.
        /// </summary>
        private void InvokeIfRequired(Action action)
        {
            if (InvokeRequired)
                Invoke(action);
            else
                action();
        }

        /// <summary>Hooks the row to its task once the control is loaded, and shows the task's current state.</summary>
        private void Setup()
        {
            // The handlers are hooked before the current state is shown, so a change raised in
            // between is still handled. Calling Setup again would hook them twice.
            TaskItem_.ConvertStateChanged += InvokeFirstHandler;
            TaskItem_.ConvertTaskChanged += InvokeThirdHandler;
            TaskItem_.StateChanged += HandleEventFinished;
            // The thumbnail was taken while the task was built, before ThumbChanged had a listener.
            imgThumb.Image = TaskItem_.Thumb;
            OnConvertStateChanged();
            RefreshTaskItem();
        }

        /// <summary>Refreshes the track lists and the output panel on the UI thread; before the row has a window there is nothing to refresh.</summary>
        private void gu()
        {
            // Invoke would throw without a handle, so an early call is skipped. Unlike
            // InvokeThirdHandler, both steps run inside one Invoke.
            if (IsHandleCreated)
                Invoke(new Action(() =>
                {
                    RefreshTaskItem();
                    pnlDestInfo.Invalidate();
                }));
        }

        /// <summary>The lambdas of the track choosers (the decompiler's closure classes).</summary>
        private sealed class TrackChooserLambdas
        {
            /// <summary>
            /// One shared instance supplies the targets for the cached delegates below.
            /// </summary>
            internal static readonly TrackChooserLambdas Instance = new TrackChooserLambdas();
            /// <summary>
            /// Each delegate field is null until the first handler that needs it builds it from
            /// Instance; later calls reuse it.
            /// </summary>
            internal static Func<string, string, string> joinWithSemicolon, joinAsPatterns, translationOrFallback;
            internal static Func<string, bool> isNotBlank;
            internal static Func<string, string> sameText;

            /// <summary>
            /// Aggregated from an empty seed this gives ";AAC;MP3", so callers trim the leading
            /// semicolon.
            /// </summary>
            internal string JoinWithSemicolon(string list, string ext) => list + ";" + ext;

            internal bool IsNotBlank(string ext) => !string.IsNullOrWhiteSpace(ext);

            /// <summary>
            /// Serves as the identity key, so OrderBy sorts the extensions by their own text.
            /// </summary>
            internal string SameText(string ext) => ext;

            /// <summary>
            /// From an empty seed over "AAC" and "MP3" this gives ";*.AAC;*.MP3"; the caller trims
            /// the leading semicolon.
            /// </summary>
            internal string JoinAsPatterns(string list, string ext) => list + ";*." + ext;

            // The translated filter wins; the built-in pattern is used when there is no translation.
            internal string TranslationOrFallback(string filter, string fallback) => string.IsNullOrEmpty(filter) ? fallback : filter;
        }

        /// <summary>
        /// Holds the audio info built for the picked file, so IsSameAudio can compare each combo
        /// entry's AudioInfo with it using ==.
        /// </summary>
        private sealed class AudioFileClosure
        {
            internal global::VideoConverter.ProfileManager.ExternalAudioInfo audioInfo;

            internal bool IsSameAudio(global::VideoConverter.ProfileManager.ProfileAudio x) => x.AudioInfo == audioInfo;
        }

        /// <summary>
        /// Plays the same role for subtitles: it holds the new SubtitleInfo that IsSameSubtitle
        /// compares entries against with ==.
        /// </summary>
        private sealed class SubtitleFileClosure
        {
            internal global::VideoConverter.ProfileManager.SubtitleInfo subtitleInfo;

            internal bool IsSameSubtitle(global::VideoConverter.ProfileManager.ProfileSubtitle x) => x.SubInfo == subtitleInfo;
        }

        /// <summary>
        /// Carries the row and its owner form into the edit dialog's FormClosed handler.
        /// </summary>
        private sealed class EditFormClosure
        {
            internal ConvertItem item;
            internal Form owner;

            /// <summary>
            /// Re-enables key events on the owner first, then calls Updates on the row.
            /// </summary>
            internal void OnEditFormClosed(object sender, FormClosedEventArgs e)
            {
                XConsole.SuspendKeyEvent(owner, true);
                item.Updates();
            }
        }

        /// <summary>
        /// The player and trim closures keep only the owner, whose key events they switch back on
        /// when their dialog closes.
        /// </summary>
        private sealed class PlayerFormClosure
        {
            internal Form owner;

            internal void OnPlayerFormClosed(object sender, FormClosedEventArgs e) => XConsole.SuspendKeyEvent(owner, true);
        }

        private sealed class TrimFormClosure
        {
            internal Form owner;

            internal void OnTrimFormClosed(object sender, FormClosedEventArgs e) => XConsole.SuspendKeyEvent(owner, true);
        }
    }
}
