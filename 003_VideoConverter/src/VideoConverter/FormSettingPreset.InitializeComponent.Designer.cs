using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;
using VideoConverter.Controls;
using VideoConverter.ProfileManager;

namespace VideoConverter
{
	public partial class FormSettingPreset : FormSkinFramePop
	{
		public FormSettingPreset()
		{
			InitializeComponent();
		}

		/// <summary>
		/// The profiles of the profile document, read once per dialog.
		/// </summary>
		private Profile[] GetProfiles()
		{
			if (tProfiles == null)
			{
				using (XmlReader reader = XmlReader.Create(new StringReader(Documents.profile), new XmlReaderSettings { IgnoreComments = true, IgnoreWhitespace = true, CloseInput = true }))
				{
					tProfiles = ((XmlProfiles)new XmlSerializer(typeof(XmlProfiles)).Deserialize(reader)).Profiles;
				}
			}
			return tProfiles;
		}

		/// <summary>
		/// The listed profile the current one was made from (same name and extension).
		/// </summary>
		private bool IsBaseProfile(Profile profile)
		{
			return profile == CurProfile;
		}

		/// <summary>
		/// The listed preset the current one was made from; matched by name, because the dialog
		/// gives its result a new Guid.
		/// </summary>
		private bool IsBasePreset(ProfilePreset preset)
		{
			return string.Equals(preset.Name, CurProfile.Presets[0].Name);
		}

		private void InitializeComponent()
		{
			pnlQuality = new Panel();
			btnStandard = new ImageButton();
			btnCustom = new ImageButton();
			btnHigheQ = new ImageButton();
			pnlVideo = new Panel();
			lbVideoCodec = new Label();
			cmbVideoEnc = new ImageComboBox();
			lbResolution = new Label();
			cmbResolution = new ImageComboBox();
			lbFrame = new Label();
			cmbFrame = new ImageComboBox();
			lbBitRate = new Label();
			cmbBitRate = new ImageComboBox();
			PnlAudio = new Panel();
			lbAudioEnc = new Label();
			cmbAudioEnc = new ImageComboBox();
			lbSampleRate = new Label();
			cmbSampleRate = new ImageComboBox();
			lbChannel = new Label();
			cmbChannel = new ImageComboBox();
			lbAudioBitRate = new Label();
			cmbAudioBitRate = new ImageComboBox();
			pnlBottom = new Panel();
			btnOK = new RoundButton();
			btnCancel = new RoundButton();
			SuspendLayout();

			// The quality buttons: the Tag is the video bitrate each fixed mode selects.
			pnlQuality.SetBounds(0, 40, 480, 40);
			btnStandard.SetBounds(20, 5, 140, 30);
			btnStandard.Text = "Standard";
			btnStandard.Tag = "2000";
			btnCustom.SetBounds(170, 5, 140, 30);
			btnCustom.Text = "Custom";
			btnHigheQ.SetBounds(320, 5, 140, 30);
			btnHigheQ.Text = "High quality";
			btnHigheQ.Tag = "5000";
			pnlQuality.Controls.AddRange(new Control[] { btnStandard, btnCustom, btnHigheQ });

			pnlVideo.SetBounds(0, 85, 480, 130);
			AddRow(pnlVideo, 0, lbVideoCodec, "Codec", cmbVideoEnc);
			AddRow(pnlVideo, 1, lbResolution, "Resolution", cmbResolution);
			AddRow(pnlVideo, 2, lbFrame, "Frame rate", cmbFrame);
			AddRow(pnlVideo, 3, lbBitRate, "Bitrate (kbps)", cmbBitRate);
			// The resolution may be typed as "WxH"; cmbResolution_Validated checks the entry.
			cmbResolution.DropDownStyle = ComboBoxStyle.DropDown;
			cmbResolution.TextBoxValidated += cmbResolution_Validated;

			PnlAudio.SetBounds(0, 225, 480, 130);
			AddRow(PnlAudio, 0, lbAudioEnc, "Audio codec", cmbAudioEnc);
			AddRow(PnlAudio, 1, lbSampleRate, "Sample rate", cmbSampleRate);
			AddRow(PnlAudio, 2, lbChannel, "Channels", cmbChannel);
			AddRow(PnlAudio, 3, lbAudioBitRate, "Bitrate (kbps)", cmbAudioBitRate);

			pnlBottom.Dock = DockStyle.Bottom;
			pnlBottom.Height = 50;
			btnOK.SetBounds(250, 10, 95, 30);
			btnOK.TextStr = "OK";
			btnCancel.SetBounds(360, 10, 95, 30);
			btnCancel.TextStr = "Cancel";
			pnlBottom.Controls.AddRange(new Control[] { btnOK, btnCancel });

			ClientSize = new Size(480, 420);
			Controls.AddRange(new Control[] { pnlQuality, pnlVideo, PnlAudio, pnlBottom });
			Name = "FormSettingPreset";
			StartPosition = FormStartPosition.CenterParent;
			Text = "Settings";
			ResumeLayout(false);
		}

		private static void AddRow(Panel panel, int row, Label label, string text, ImageComboBox combo)
		{
			label.SetBounds(20, 5 + row * 32, 120, 25);
			label.Text = text;
			label.TextAlign = ContentAlignment.MiddleLeft;
			combo.SetBounds(150, 5 + row * 32, 300, 25);
			panel.Controls.Add(label);
			panel.Controls.Add(combo);
		}
	}

	/// <summary>
	/// The first item of the dialog's lists: keep the preset's own value.
	/// </summary>
	internal static class LanguageKey
	{
		internal static readonly string DefaultItem = "Default";
	}
}
