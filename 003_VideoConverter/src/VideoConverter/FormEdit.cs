using System.Drawing;
using System.Windows.Forms;
using AppCore.ExtClass;
using AppCore.IsoLib.Osd;
using AssemConverter.Media.FFMpeg;
using AssemConverter.Media.FFMpeg.Default;
using AssemConverter.Media.FFMpeg.Interfaces;
using AssemConverter.Resource;
using AssemConverter.Util;
using Framework.Component;
using log4net;
using ProgressBar = System.Windows.Forms.ProgressBar;
using Size = System.Drawing.Size;
using SystemEngine.Command;
using Utils.Extension;
using Utils.Extension.Media;
using VideoConverter.Controls;
using VideoConverter.Controls.Custom;
using VideoConverter.ListWatermarkStyle;
using VideoConverter.Properties;
using WMediaPlayer;

namespace VideoConverter
{
	public partial class FormEdit : FormSkinFramePop
	{
		/// <summary>
		/// Empty and readonly, so this array always has length zero; it can never hold a watermark,
		/// and any loop over it does nothing.
		/// </summary>
		readonly Watermark[] _Watermarks = {};

		#region Default property

		/// <summary>
		/// Tracks whether the user changed any setting since the dialog opened.
		/// </summary>
		private bool _isModified;
		/// <summary>
		/// Set while settings are being loaded into the controls, so change handlers can tell
		/// loading apart from user edits.
		/// </summary>
		private bool _isLoading;
		private bool _isSubtitleChosen;

		#endregion


		private ImageFlowLayoutPanelStartPage WmStartPage;

		public BindingSource formBindingSource;

		/// <summary>
		/// Denote the tasks are applying
		/// </summary>
		private SyncBindingSource _tasksBindingSource;

		//Original task
		private TaskItem _task;

		private ConvertTask _converter;
		private string _watermarkImagePath = "";

		private bool _engineSubtitleAvailable;
		private bool _watermarkChoosed;

		private bool _flagShowWatermarkImageTip;
	}
}
