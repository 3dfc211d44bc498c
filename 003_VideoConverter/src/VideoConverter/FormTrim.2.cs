#pragma warning disable 1591
namespace VideoConverter
{
	public partial class FormTrim : FormSkinFramePop
	{
		/// <summary>
		/// Setters carry MethodImplOptions.Synchronized, which locks on this instance for the
		/// assignment. Getters take no lock.
		/// </summary>
		internal virtual System.Windows.Forms.Panel pnltop { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return TU8kg32UE8; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { TU8kg32UE8 = value; } }
		internal virtual PicturePlayer picPlayer { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return Cp8kqaJAEW; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { Cp8kqaJAEW = value; } }
		internal virtual System.Windows.Forms.Panel pnlBottom { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return QKxkmlcO7W; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { QKxkmlcO7W = value; } }

		/// <summary>
		/// Setter moves the Click handler from the old button to the new one, so btnOK_Click stays
		/// bound to whichever button is current. Without the detach, a replaced button would keep
		/// firing btnOK_Click.
		/// </summary>
		internal virtual RoundButton btnOK { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return SGFkTb2Vbg; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set {
				System.EventHandler value2 = new System.EventHandler(btnOK_Click);
				RoundButton btnOK = SGFkTb2Vbg;
				if (btnOK != null)
				{
					// Removing a new delegate works because delegates that wrap the same method on
					// the same instance compare equal. The old button loses its handler even
					// though this is not the object that was added.
					btnOK.Click -= value2;
				}
				// Assign before re-reading the field, so the handler attaches to the incoming
				// button and not to the outgoing one.
				SGFkTb2Vbg = value;
				btnOK = SGFkTb2Vbg;
				// A null value clears the field without attaching anything. The button can be
				// unset without an exception.
				if (btnOK != null)
				{
					btnOK.Click += value2;
				}
			}
		}
		
		/// <summary>
		/// Same detach, swap and attach sequence as btnOK, for btnCancel_Click. Each assignment
		/// leaves exactly one handler on the current button.
		/// </summary>
		internal virtual RoundButton btnCancel { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return XxXk0Fw880; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set {
				System.EventHandler value2 = new System.EventHandler(btnCancel_Click);
				RoundButton btnCancel = XxXk0Fw880;
				if (btnCancel != null)
				{
					btnCancel.Click -= value2;
				}
				XxXk0Fw880 = value;
				btnCancel = XxXk0Fw880;
				if (btnCancel != null)
				{
					btnCancel.Click += value2;
				}
			}
		}
		
		internal virtual System.Windows.Forms.Panel pnlPlayer { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return wabkumBLIY; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { wabkumBLIY = value; } }
		internal virtual System.Windows.Forms.Label lbTotalTime { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return WFbkh67hm8; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { WFbkh67hm8 = value; } }
		internal virtual ImageButtonEx btnPre { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return GuNkNUSn5R; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { GuNkNUSn5R = value; } }
		internal virtual ImageButtonEx btnNext { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return rAYk819wpF; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { rAYk819wpF = value; } }
		
		/// <summary>
		/// Play toggle assigned without event wiring here. Replacing the control does not carry
		/// handlers across.
		/// </summary>
		internal virtual VideoConverter.Controls.ImageCheckBox btnPlay { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return eFLkawCP8k; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { eFLkawCP8k = value; } }
		
		/// <summary>
		/// No handler is wired through this setter. Any progress-bar events must be subscribed
		/// elsewhere, or they will not reach this form.
		/// </summary>
		internal virtual VideoConverter.Controls.Custom.CustTrackBar tbProgressBar { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return Oxrk4f9l85; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { Oxrk4f9l85 = value; } }
		
		internal virtual VideoConverter.Controls.ImageVolumeButton btnPlayerVolume { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return LnaklCMTnZ; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { LnaklCMTnZ = value; } }
		internal virtual System.Windows.Forms.Panel pnlleft { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return OT0kCY9JuD; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { OT0kCY9JuD = value; } }
		internal virtual System.Windows.Forms.ToolTip ToolTip1 { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return kQZkBRp13i; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { kQZkBRp13i = value; } }
		
		/// <summary>
		/// Rewires btnReset_Click on every assignment. Assigning the same button twice still leaves
		/// one subscription, because the remove runs before the add.
		/// </summary>
		internal virtual VideoConverter.Controls.ImageButton btnReset { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return ULqkX72Jqe; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set {
				System.EventHandler value2 = new System.EventHandler(btnReset_Click);
				VideoConverter.Controls.ImageButton btnReset = ULqkX72Jqe;
				if (btnReset != null)
				{
					btnReset.Click -= value2;
				}
				ULqkX72Jqe = value;
				btnReset = ULqkX72Jqe;
				if (btnReset != null)
				{
					btnReset.Click += value2;
				}
			}
		}
		
		internal virtual ImageLine ImageLine4 { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return j3mkDNK094; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { j3mkDNK094 = value; } }
		internal virtual RoundDropDownList cmbTrimPreferences { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return BEfkUmpVXB; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { BEfkUmpVXB = value; } }
		
		internal virtual ComboBoxEx ComboBoxEx1 { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return kFykiDqlZv; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { kFykiDqlZv = value; } }
		internal virtual System.Windows.Forms.Label lbTrimPreferences { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return nPdkVedG92; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { nPdkVedG92 = value; } }
		
		/// <summary>
		/// Keeps btnTrimAddTrim_Click bound to the current button. Attaching the handler elsewhere
		/// as well would make it run twice per click.
		/// </summary>
		internal virtual VideoConverter.Controls.ImageButton btnTrimAddTrim { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return nMPkocjtEH; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set {
				System.EventHandler value2 = new System.EventHandler(btnTrimAddTrim_Click);
				VideoConverter.Controls.ImageButton btnTrimAddTrim = nMPkocjtEH;
				if (btnTrimAddTrim != null)
				{
					btnTrimAddTrim.Click -= value2;
				}
				nMPkocjtEH = value;
				btnTrimAddTrim = nMPkocjtEH;
				if (btnTrimAddTrim != null)
				{
					btnTrimAddTrim.Click += value2;
				}
			}
		}
		
		internal virtual System.Windows.Forms.Label lbTrimStart { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return ow9k3Yj31y; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { ow9k3Yj31y = value; } }
		internal virtual System.Windows.Forms.Label lbTrimStop { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return gJ0kFfhbE9; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { gJ0kFfhbE9 = value; } }
		internal virtual VideoConverter.Controls.Custom.UpDownBoxTime UpDownTrimStop { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return UYlk51aMHb; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { UYlk51aMHb = value; } }
		internal virtual VideoConverter.Controls.Custom.UpDownBoxTime UpDownTrimStart { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return rYVkQtUGv0; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set { rYVkQtUGv0 = value; } }
		
		/// <summary>
		/// Tracks CheckedChanged rather than Click, so chkTrimPlayback_CheckedChanged also fires
		/// when Checked is changed in code, not only by the user.
		/// </summary>
		internal virtual VideoConverter.Controls.ImageCheckBox chkTrimPlayback { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return sjykfEx27h; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set {
				System.EventHandler value2 = new System.EventHandler(chkTrimPlayback_CheckedChanged);
				VideoConverter.Controls.ImageCheckBox chkTrimPlayback = sjykfEx27h;
				if (chkTrimPlayback != null)
				{
					// Detaching from the outgoing checkbox stops its later state changes from
					// reaching this form.
					chkTrimPlayback.CheckedChanged -= value2;
				}
				sjykfEx27h = value;
				chkTrimPlayback = sjykfEx27h;
				if (chkTrimPlayback != null)
				{
					chkTrimPlayback.CheckedChanged += value2;
				}
			}
		}
		
		/// <summary>
		/// Unlike the control properties, both setters here are unsynchronized and wire no events.
		/// Assigning a task does not refresh the dialog.
		/// </summary>
		private AssemConverter.Media.FFMpeg.ConvertTask MediaConvertTask
		{ [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return K7gknycGkp; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] set { K7gknycGkp = value; } }
		
		/// <summary>
		/// Public entry for the task being edited. The value is held by reference, so edits made
		/// through it act on the caller's TaskItem object itself.
		/// </summary>
		public TaskItem ConvertTask
		{ [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return LBbkKymV0Y; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] set { LBbkKymV0Y = value; } }
	}
}
#pragma warning restore 1591
