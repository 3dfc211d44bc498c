namespace VideoConverter
{
	public partial class ConverterPage : MainPage
	{
		internal virtual System.Windows.Forms.Panel pnlTop { get; set; }
		internal virtual ucSwitch UcSwitchMerge {
			get { return _UcSwitchMerge; }
			set {
				if (_UcSwitchMerge != null) {
					_UcSwitchMerge.IsOnChanged -= UcSwitchMerge_IsOnChanged;
				}

				_UcSwitchMerge = value;
				if (_UcSwitchMerge != null) {
					_UcSwitchMerge.IsOnChanged += UcSwitchMerge_IsOnChanged;
				}
			}
		}
		private ucSwitch _UcSwitchMerge;
		internal virtual System.Windows.Forms.ContextMenuStrip miConvertEdit { get; set; }
		internal virtual ToolStripMenuItemEx miEdit {
			get { return _miEdit; }
			set {
				if (_miEdit != null) {
					_miEdit.Click -= miShowMetadataEditor_Click;
				}

				_miEdit = value;
				if (_miEdit != null) {
					_miEdit.Click += miShowMetadataEditor_Click;
				}
			}
		}
		private ToolStripMenuItemEx _miEdit;
		internal virtual ToolStripMenuItemEx miTrim {
			get { return _miTrim; }
			set {
				if (_miTrim != null) {
					_miTrim.Click -= AddToCutMenuItem_Click;
				}

				_miTrim = value;
				if (_miTrim != null) {
					_miTrim.Click += AddToCutMenuItem_Click;
				}
			}
		}
		private ToolStripMenuItemEx _miTrim;
		internal virtual System.Windows.Forms.ToolStripSeparator miSep1 { get; set; }
		internal virtual ToolStripMenuItemEx miRemove {
			get { return _miRemove; }
			set {
				if (_miRemove != null) {
					_miRemove.Click -= RemoveSelectedToolStripMenuItem_Click;
				}

				_miRemove = value;
				if (_miRemove != null) {
					_miRemove.Click += RemoveSelectedToolStripMenuItem_Click;
				}
			}
		}
		private ToolStripMenuItemEx _miRemove;
		internal virtual ToolStripMenuItemEx miClear {
			get { return _miClear; }
			set {
				if (_miClear != null) {
					_miClear.Click -= ClearListToolStripMenuItem_Click;
				}

				_miClear = value;
				if (_miClear != null) {
					_miClear.Click += ClearListToolStripMenuItem_Click;
				}
			}
		}
		private ToolStripMenuItemEx _miClear;
		internal virtual System.Windows.Forms.ToolStripSeparator miSep2 { get; set; }
		internal virtual ToolStripMenuItemEx miPlay {
			get { return _miPlay; }
			set {
				if (_miPlay != null) {
					_miPlay.Click -= miPlay_Click;
				}

				_miPlay = value;
				if (_miPlay != null) {
					_miPlay.Click += miPlay_Click;
				}
			}
		}
		private ToolStripMenuItemEx _miPlay;
		internal virtual System.Windows.Forms.ToolStripSeparator miSep3 { get; set; }
		internal virtual ToolStripMenuItemEx miMediaInformation {
			get { return _miMediaInformation; }
			set {
				if (_miMediaInformation != null) {
					_miMediaInformation.Click -= miMediaInformation_Click;
				}

				_miMediaInformation = value;
				if (_miMediaInformation != null) {
					_miMediaInformation.Click += miMediaInformation_Click;
				}
			}
		}
		private ToolStripMenuItemEx _miMediaInformation;
		internal virtual ToolStripMenuItemEx miOpenFileLocation {
			get { return _miOpenFileLocation; }
			set {
				if (_miOpenFileLocation != null) {
					_miOpenFileLocation.Click -= OpenFileLocationToolStripMenuItem_Click;
				}

				_miOpenFileLocation = value;
				if (_miOpenFileLocation != null) {
					_miOpenFileLocation.Click += OpenFileLocationToolStripMenuItem_Click;
				}
			}
		}
		private ToolStripMenuItemEx _miOpenFileLocation;
		internal virtual System.Windows.Forms.ContextMenuStrip miConvertAddMedia {
			get { return _miConvertAddMedia; }
			set {
				_miConvertAddMedia = value;
			}
		}
		private System.Windows.Forms.ContextMenuStrip _miConvertAddMedia;
		internal virtual ToolStripMenuItemEx miAddVideo {
			get { return _miAddVideo; }
			set {
				if (_miAddVideo != null) {
					_miAddVideo.Click -= miAddMediaToolStripMenuItem_Click;
				}

				_miAddVideo = value;
				if (_miAddVideo != null) {
					_miAddVideo.Click += miAddMediaToolStripMenuItem_Click;
				}
			}
		}
		private ToolStripMenuItemEx _miAddVideo;
		internal virtual ToolStripMenuItemEx miAddAudio {
			get { return _miAddAudio; }
			set {
				if (_miAddAudio != null) {
					_miAddAudio.Click -= miAddMediaToolStripMenuItem_Click;
				}

				_miAddAudio = value;
				if (_miAddAudio != null) {
					_miAddAudio.Click += miAddMediaToolStripMenuItem_Click;
				}
			}
		}
		private ToolStripMenuItemEx _miAddAudio;
					
		internal virtual ToolStripMenuItemEx miAddImages {
			get { return _miAddImages; }
			set {
				if (_miAddImages != null) {
					_miAddImages.Click -= miAddMediaToolStripMenuItem_Click;
				}

				_miAddImages = value;
				if (_miAddImages != null) {
					_miAddImages.Click += miAddMediaToolStripMenuItem_Click;
				}
			}
		}
		private ToolStripMenuItemEx _miAddImages;

		internal virtual ToolStripMenuItemEx miAddDVD { get; set; }
		internal virtual ToolStripMenuItemEx miOpenDVD {
			get { return _miOpenDVD; }
			set {
				if (_miOpenDVD != null) {
					_miOpenDVD.Click -= miAddMediaToolStripMenuItem_Click;
				}

				_miOpenDVD = value;
				if (_miOpenDVD != null) {
					_miOpenDVD.Click += miAddMediaToolStripMenuItem_Click;
				}
			}
		}
		private ToolStripMenuItemEx _miOpenDVD;
		internal virtual System.Windows.Forms.ToolStripSeparator Sep1 { get; set; }
	}
}
