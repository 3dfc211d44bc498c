/*
 * Builds one conversion row for a file and keeps it in step with its TaskItem. The property
 * setters re-hook event handlers whenever designer code assigns a child control. The constructor
 * creates the TaskItem for the given path and gives it the current output profile. It then
 * subscribes to the item's thumbnail, progress and state events, which update the row's controls.
 * Last, it sets size and colours, applies the language, starts a thread running gu and listens for
 * language changes.
 */
using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows.Forms;
using CommonUtility;
using VideoConverter.Controls;

namespace VideoConverter {
public partial class ConvertItem : UserControl {

    /// <summary>
    /// Each setter detaches handlers from the old control before storing the new one, so a replaced
    /// control stops calling into this row and handlers are never attached twice; assigning null
    /// only detaches. Synchronized makes each setter lock on this instance.
    /// </summary>
    internal virtual CustTableLayoutPanel pnlcmbs {
        get {
            return _pnlcmbs;
        }
        [MethodImpl(MethodImplOptions.Synchronized)]
        set {
            if (_pnlcmbs != null) {
                _pnlcmbs.MouseEnter -= pnlTask_MouseEnter;
            }
            _pnlcmbs = value;
            if (_pnlcmbs != null) {
                _pnlcmbs.MouseEnter += pnlTask_MouseEnter;
            }
        }
    }

    /// <summary>
    /// Clicks go to btnSize_Click; hovering any child control reaches the shared
    /// pnlTask_MouseEnter, as it does for the panels, labels and combos below.
    /// </summary>
    internal virtual VideoConverter.Controls.ImageButton btnSize {
        get {
            return _btnSize;
        }
        [MethodImpl(MethodImplOptions.Synchronized)]
        set {
            if (_btnSize != null) {
                _btnSize.Click -= btnSize_Click;
                _btnSize.MouseEnter -= pnlTask_MouseEnter;
            }
            _btnSize = value;
            if (_btnSize != null) {
                _btnSize.Click += btnSize_Click;
                _btnSize.MouseEnter += pnlTask_MouseEnter;
            }
        }
    }

    /// <summary>
    /// A new subtitle selection runs cmbSubtitle_SelectedItemChanged; cmbAudio below works the same
    /// way with cmbAudio_SelectedItemChanged.
    /// </summary>
    internal virtual ImageComboBox cmbSubtitle {
        get {
            return _cmbSubtitle;
        }
        [MethodImpl(MethodImplOptions.Synchronized)]
        set {
            if (_cmbSubtitle != null) {
                _cmbSubtitle.MouseEnter -= pnlTask_MouseEnter;
                _cmbSubtitle.SelectedItemChanged -= cmbSubtitle_SelectedItemChanged;
            }
            _cmbSubtitle = value;
            if (_cmbSubtitle != null) {
                _cmbSubtitle.MouseEnter += pnlTask_MouseEnter;
                _cmbSubtitle.SelectedItemChanged += cmbSubtitle_SelectedItemChanged;
            }
        }
    }

    internal virtual ImageComboBox cmbAudio {
        get {
            return _cmbAudio;
        }
        [MethodImpl(MethodImplOptions.Synchronized)]
        set {
            if (_cmbAudio != null) {
                _cmbAudio.MouseEnter -= pnlTask_MouseEnter;
                _cmbAudio.SelectedItemChanged -= cmbAudio_SelectedItemChanged;
            }
            _cmbAudio = value;
            if (_cmbAudio != null) {
                _cmbAudio.MouseEnter += pnlTask_MouseEnter;
                _cmbAudio.SelectedItemChanged += cmbAudio_SelectedItemChanged;
            }
        }
    }

    /// <summary>
    /// Only stores the label: the progress handler in the constructor writes its text, and no
    /// events are wired here.
    /// </summary>
    internal virtual System.Windows.Forms.Label lbremainingTime {
        get {
            return _lbremainingTime;
        }
        [MethodImpl(MethodImplOptions.Synchronized)]
        set {
            _lbremainingTime = value;
        }
    }

    internal virtual System.Windows.Forms.Label lbFileName {
        get {
            return _lbFileName;
        }
        [MethodImpl(MethodImplOptions.Synchronized)]
        set {
            if (_lbFileName != null) {
                _lbFileName.MouseEnter -= pnlTask_MouseEnter;
            }
            _lbFileName = value;
            if (_lbFileName != null) {
                _lbFileName.MouseEnter += pnlTask_MouseEnter;
            }
        }
    }

    /// <summary>
    /// A click runs OnDeleteClick; the ConvertStateChanged handler in the constructor turns the
    /// button on and off.
    /// </summary>
    internal virtual ImageButtonEx btnRemove {
        get {
            return _btnRemove;
        }
        [MethodImpl(MethodImplOptions.Synchronized)]
        set {
            if (_btnRemove != null) {
                _btnRemove.MouseEnter -= pnlTask_MouseEnter;
                _btnRemove.Click -= OnDeleteClick;
            }
            _btnRemove = value;
            if (_btnRemove != null) {
                _btnRemove.MouseEnter += pnlTask_MouseEnter;
                _btnRemove.Click += OnDeleteClick;
            }
        }
    }

    internal virtual System.Windows.Forms.Panel PnlRemove {
        get {
            return _PnlRemove;
        }
        [MethodImpl(MethodImplOptions.Synchronized)]
        set {
            if (_PnlRemove != null) {
                _PnlRemove.MouseEnter -= pnlTask_MouseEnter;
            }
            _PnlRemove = value;
            if (_PnlRemove != null) {
                _PnlRemove.MouseEnter += pnlTask_MouseEnter;
            }
        }
    }

    internal virtual System.Windows.Forms.ToolTip ToolTip1 {
        get {
            return _ToolTip1;
        }
        [MethodImpl(MethodImplOptions.Synchronized)]
        set {
            _ToolTip1 = value;
        }
    }

    /// <summary>
    /// Subscribers are combined into the _eventHandler delegate; removing a handler that was never
    /// added leaves it unchanged.
    /// </summary>
    public event EventHandler DeleteItem {
        add {
            _eventHandler += value;
        }
        remove {
            _eventHandler -= value;
        }
    }

    public TaskItem TaskItem_ {
        get {
            return _task;
        }
        set {
            _task = value;
        }
    }

    /// <summary>
    /// The first read creates one ConvertItem with no file path and reuses it afterwards.
    /// Synchronized on a static getter locks the type, so two threads cannot both create it. Rows
    /// built with the constructor are separate from this instance.
    /// </summary>
    public static ConvertItem Instance {
        [MethodImpl(MethodImplOptions.Synchronized)]
        get {
            if (_current == null) {
                _current = new ConvertItem();
            }
            return _current;
        }
    }

    /// <summary>
    /// filePath defaults to null and is passed to TaskItem unchanged.
    /// </summary>
    public ConvertItem(string filePath = null) {
        // This call is required by the designer.
        InitializeComponent();
        // Add any initialization after the InitializeComponent() call.

        this.TaskItem_ = new TaskItem(filePath);
        // The profile is read once here, so later changes to CurProfile do not reach this task
        // unless OutProfile is set again.
        this.TaskItem_.OutProfile = ConverterManager.Instance.CurProfile;

        // TaskItem events may be raised off the UI thread, so control updates go through
        // InvokeIfRequired.
        this.TaskItem_.ThumbChanged += (sender, e) => {
            InvokeIfRequired(() => {
                imgThumb.Image = this.TaskItem_.Thumb;
            });
        };

        this.TaskItem_.ProgressChanged += (sender, e) => {
            var t = (TaskItem)sender;
            InvokeIfRequired(() => {
                // RemainingTime is formatted as a TimeSpan, so 1h 5m 9s shows as "01:05:09"; the
                // hours field wraps past a day.
                lbremainingTime.Text = t.RemainingTime.ToString(@"hh\:mm\:ss");
                // Progress runs to 10000 (hundredths of a percent), as the bar's MaxValue does;
                // the label shows it as a percentage.
                progressbar.Value = (int)t.Progress;
                // Example: a Progress of 4567 becomes 45.67, rounds to 45.7 and shows "45.7%".
                // ToString uses the current culture's decimal separator.
                lbpercent.Text = Math.Round(t.Progress / 100d, 1).ToString() + "%";
            });
        };

        // The remove button is disabled while a task is Converting or ConvertSuspend and enabled
        // in Valid and ConvertSuccessful. Valid also resets the bar to zero, and any other state
        // changes nothing.
        this.TaskItem_.ConvertStateChanged += (sender, e) => {
            switch (TaskItem_.ConvertState) {
            case TaskItem.TaskState.Valid:
                progressbar.Value = 0;
                btnRemove.Enabled = true;
                break;
            case TaskItem.TaskState.Converting:
                btnRemove.Enabled = false;
                break;
            case TaskItem.TaskState.ConvertSuccessful:
                btnRemove.Enabled = true;
                break;
            case TaskItem.TaskState.ConvertSuspend:
                btnRemove.Enabled = false;
                break;
            default:
                break;
            }
        };

        this.DoubleBuffered = false;

        // SupportsTransparentBackColor lets BackColor carry alpha, and with Opaque off the control
        // still paints its background.
        this.SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.Selectable, true);
        this.SetStyle(ControlStyles.Opaque, false);

        this.BorderStyle = BorderStyle.None;
        this.Margin = new Padding(3);
        this.Padding = Padding.Empty;
        this.BackColor = Color.FromArgb(48, 56, 66);
        this.Height = 150;
        this.Width = 1170;

        // Runs after the fixed 1170×150 size and colours are set, so it starts from those values.
        InitializeAppearance();

        ApplyLanguage();

        // A new Thread is a foreground thread by default, so the process keeps running until gu
        // returns.
        new Thread(new ThreadStart(gu)).Start();

        // Subscribed after the first ApplyLanguage call, so labels are already set and are
        // refreshed on each later language change.
        LangHelper.LangChanged += ApplyLanguage;
    }

}
}
