using VideoConverter.Controls;
namespace VideoConverter
{
	public partial class ConverterPage : MainPage
	{
		[System.Runtime.CompilerServices.AccessedThroughProperty("BtnAddFile")]
		private VideoConverter.Controls.ImageButton _BtnAddFile;
		[System.Runtime.CompilerServices.AccessedThroughProperty("BtnEdit")]
		private VideoConverter.Controls.ImageButton _BtnEdit;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlBottom")]
		private PanelEx _pnlBottom;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lbAddFileMiddle")]
		private System.Windows.Forms.Label _lbAddFileMiddle;
		[System.Runtime.CompilerServices.AccessedThroughProperty("btnAddFileMiddle")]
		private VideoConverter.Controls.ImageButton _btnAddFileMiddle;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlContent")]
		private System.Windows.Forms.Panel _pnlContent;
		[System.Runtime.CompilerServices.AccessedThroughProperty("ConvertPage")]
		private ConvertPage _ConvertPage;
		[System.Runtime.CompilerServices.AccessedThroughProperty("btnProfile")]
		private VideoConverter.Controls.ImageDropDownButton _btnProfile;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lbSaveto")]
		private System.Windows.Forms.Label _lbSaveto;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lbProfile")]
		private System.Windows.Forms.Label _lbProfile;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtSaveto")]
		private TextBoxEx _txtSaveto;
		[System.Runtime.CompilerServices.AccessedThroughProperty("btnConvert")]
		private VideoConverter.Controls.ImageButton _btnConvert;
		[System.Runtime.CompilerServices.AccessedThroughProperty("btnOpenOutPath")]
		private VideoConverter.Controls.ImageButton _btnOpenOutPath;
		[System.Runtime.CompilerServices.AccessedThroughProperty("btnSettings")]
		private VideoConverter.Controls.ImageButton _btnSettings;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlSaveto")]
		private CustTableLayoutPanel _pnlSaveto;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlProfile")]
		private CustTableLayoutPanel _pnlProfile;
		[System.Runtime.CompilerServices.AccessedThroughProperty("btnBrowse")]
		private ImageButtonEx _btnBrowse;
		[System.Runtime.CompilerServices.AccessedThroughProperty("OpenVideoDialog")]
		private System.Windows.Forms.OpenFileDialog _OpenVideoDialog;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lbMerge")]
		private System.Windows.Forms.Label _lbMerge;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlTop")]
		private System.Windows.Forms.Panel _pnlTop;
		[System.Runtime.CompilerServices.AccessedThroughProperty("UcSwitchMerge")]
		private ucSwitch _UcSwitchMerge;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miConvertEdit")]
		private System.Windows.Forms.ContextMenuStrip _miConvertEdit;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miEdit")]
		private ToolStripMenuItemEx _miEdit;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miTrim")]
		private ToolStripMenuItemEx _miTrim;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miSep1")]
		private System.Windows.Forms.ToolStripSeparator _miSep1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miRemove")]
		private ToolStripMenuItemEx _miRemove;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miClear")]
		private ToolStripMenuItemEx _miClear;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miSep2")]
		private System.Windows.Forms.ToolStripSeparator _miSep2;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miPlay")]
		private ToolStripMenuItemEx _miPlay;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miSep3")]
		private System.Windows.Forms.ToolStripSeparator _miSep3;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miMediaInformation")]
		private ToolStripMenuItemEx _miMediaInformation;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miOpenFileLocation")]
		private ToolStripMenuItemEx _miOpenFileLocation;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miConvertAddMedia")]
		private System.Windows.Forms.ContextMenuStrip _miConvertAddMedia;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miAddVideo")]
		private ToolStripMenuItemEx _miAddVideo;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miAddAudio")]
		private ToolStripMenuItemEx _miAddAudio;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miAddImages")]
		private ToolStripMenuItemEx _miAddImages;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miAddDVD")]
		private ToolStripMenuItemEx _miAddDVD;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miOpenDVD")]
		private ToolStripMenuItemEx _miOpenDVD;
		[System.Runtime.CompilerServices.AccessedThroughProperty("Sep1")]
		private System.Windows.Forms.ToolStripSeparator _Sep1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("miAddFolder")]
		private ToolStripMenuItemEx _miAddFolder;

		private FormProgress formProgress;
		private static log4net.ILog log;
		private ConvertStatusBar statusBar;
		private bool isConverting;
		private System.Collections.Generic.List<System.Threading.Thread> workerThreads;

		static ConverterPage()
		{
			log = log4net.LogManager.GetLogger(typeof(ConverterPage));
		}

		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing) {
				// The manager's event is static: a page that is gone must no longer handle it.
				ConverterManager.ConvertStateChanged -= ConvertState_Changed;
				if (components != null) {
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
	}
}
