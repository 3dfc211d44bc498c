using Framework.Controls;
using Framework.Helper;
using VideoConverter.Controls;
using VideoConverter.Controls.Custom;

namespace VideoConverter
{
    public partial class FormTrim : FormSkinFramePop
    {
        public FormTrim(TaskItem task)
        {
            ConvertTask = task;
            MediaConvertTask = task.Task.DeepClone<AssemConverter.Media.FFMpeg.ConvertTask>();
            isTrimKeep = task.IsTrimKeep;
            InitializeComponent();
            tbProgressBar.IsKeepSections = isTrimKeep;
            InitForm();
        }

        // Shown after the trim labels; the labels are plain text.
        private const string HtmlGrayEnd = "";

        // True keeps the ranges, false cuts them out (the trim preference).
        private bool isTrimKeep;

        // Set while ShowTask rebuilds the ranges, so the spinners do not write back.
        private bool suppressWriteBack;

        private AssemConverter.Media.FFMpeg.ConvertTask GetCurVideoFileInfo()
        {
            return MediaConvertTask;
        }

        private void EnableUpDown(UpDownBoxTime box, bool enabled)
        {
            box.Enabled = enabled;
        }

        // The start and stop spinners show the selected range's ends within their limits; shown
        // values are not written back.
        private void ShowSelectedRange(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            bool showing = suppressWriteBack;
            suppressWriteBack = true;
            try
            {
                UpDownTrimStart.MinValue = tbProgressBar.MinClipRangeLow;
                UpDownTrimStart.MaxValue = tbProgressBar.MaxClipRangeLow;
                UpDownTrimStart.Value = tbProgressBar.ClipRangeLow;
                UpDownTrimStop.MinValue = tbProgressBar.MinClipRangeHigh;
                UpDownTrimStop.MaxValue = tbProgressBar.MaxClipRangeHigh;
                UpDownTrimStop.Value = tbProgressBar.ClipRangeHigh;
            }
            finally
            {
                suppressWriteBack = showing;
            }
        }
    }
}
