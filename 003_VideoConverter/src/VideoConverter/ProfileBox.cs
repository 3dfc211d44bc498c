/*
 * Lets the user pick a conversion profile and one of its presets. The constructor reads the
 * embedded profile XML into shared codec and channel tables and a private profile array. The
 * Video, Audio and Device tiles filter that array by type into the left list, and selecting a
 * profile hands it to the right-hand preset list. Clicking a preset stores a copy of the profile
 * holding only that preset in CurProfile, closes the nearest enclosing ToolStripDropDown and
 * raises Click_. OnLoad reads CurProfile.Type, so CurProfile must be assigned before the control
 * loads.
 */
using CommonUtility;
using Languages = LanguageResources;

using System;
using System.IO;
using System.Linq;
using System.Drawing;
using System.Xml;
using System.Xml.Serialization;
using System.Windows.Forms;
using System.ComponentModel;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

using Framework.Extension;
using VideoConverter.Controls;

namespace VideoConverter
{
  [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public class ProfileBox : UserControl
	{
    /// <summary>
    /// Static, so one dictionary is shared by every ProfileBox; this class only stores and returns
    /// it.
    /// </summary>
    public static Dictionary<string, string> FormatInfomations
    {
      [MethodImpl (MethodImplOptions.NoInlining)]
      get
      {
        return _formatInfomations;
      }
      [MethodImpl (MethodImplOptions.NoInlining)]
      set
      {
        _formatInfomations = value;
      }
    }
    /// <summary>
    /// Read in OnLoad to choose the opening tab and the preselected row, and replaced with a new
    /// copy on each preset click, so callers read it after Click_ fires.
    /// </summary>
    public ProfileManager.Profile CurProfile
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return this._curProfile;
      }

      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        this._curProfile = value;
      }
    }

    /// <summary>
    /// Full profile list from the embedded document; it stays null if deserialization gives no
    /// XmlProfiles, and each tab handler then sets the list's Items to null.
    /// </summary>
    private ProfileManager.Profile[] Profiles
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return this._profiles;
      }

      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        this._profiles = value;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
		public ProfileBox()
		{
      this.InitializeComponent();

      // Double buffering and redraw on resize reduce flicker when the docked panels are laid out
      // again.
      this.DoubleBuffered = true;
      base.ResizeRedraw = true;
			base.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
      base.SetStyle(ControlStyles.Opaque, false);

      // CloseInput makes disposing the reader also close the StringReader; comments and whitespace
      // in the XML are skipped.
      using (XmlReader xmlReader = XmlReader.Create(new StringReader(ProfileManager.Documents.profile), new XmlReaderSettings
      {
        IgnoreComments = true,
        IgnoreWhitespace = true,
        CloseInput = true
      }))
      {
        // The as-cast leaves null when the result is not XmlProfiles, and then the codec, channel
        // and profile tables are left untouched.
        ProfileManager.XmlProfiles xmlProfiles = new XmlSerializer(typeof(VideoConverter.ProfileManager.XmlProfiles)).Deserialize(xmlReader) as ProfileManager.XmlProfiles;
        if (xmlProfiles != null)
        {
          // These assignments go to static members, so constructing any ProfileBox replaces the
          // codec and channel tables for all code that reads them.
          ProfileManager.CodecInfo.Codecs = xmlProfiles.Codecs;
          ProfileManager.ChannelInfo.Channels = xmlProfiles.Channels;
          this.Profiles = xmlProfiles.Profiles;
        }
      }

      // Runs after InitializeComponent so these colors and titles replace the designer defaults.
      this.ApplyColors();
      this.ApplyLanguage();

      // Titles and tile widths are refreshed whenever the application language changes.
      LangHelper.LanguageChanged += new LangHelper.LangChangedEventHandler(this.ApplyLanguage);
		}

    [MethodImpl(MethodImplOptions.NoInlining)]
		private void ApplyColors()
    {
      // The designer sets Transparent on the control and both lists; solid grey replaces it here,
      // with a darker shade for the three visible tiles.
      this.BackColor = Color.FromArgb(61, 57, 58);
      this.Font = Fonts.Font8;

      this.pnlSub.BackColor = Color.FromArgb(61, 57, 58);
      this.pnlleft.BackColor = Color.FromArgb(61, 57, 58);
      this.listProfile.BackColor = Color.FromArgb(61, 57, 58);
      this.listPreset.BackColor = Color.FromArgb(61, 57, 58);

      // Recently is hidden, leaving Video, Audio and Device as the only tabs a user can click.
      this.btnRecently.Visible = false;

      this.btnVideo.BackColor = Color.FromArgb(47, 43, 44);
      this.btnAudio.BackColor = Color.FromArgb(47, 43, 44);
      this.btnDevice.BackColor = Color.FromArgb(47, 43, 44);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
		private void ApplyLanguage()
		{
      this.btnVideo.Title = LangHelper.GetLang(Languages.Resources.Menu, Languages.Resources.Menu_223);
      this.btnAudio.Title = LangHelper.GetLang(Languages.Resources.Menu, Languages.Resources.Menu_224);
      this.btnDevice.Title = LangHelper.GetLang(Languages.Resources.Menu, Languages.Resources.Menu_225);

      // Tile widths are recomputed each time the titles change, since this is the only caller of
      // ArrangeButtons.
      this.ArrangeButtons();
    }

    [MethodImpl (MethodImplOptions.NoInlining)]
		private void ArrangeButtons()
    {
      // Suspending layout groups the six position and size writes into one layout pass at
      // ResumeLayout.
      this.SuspendLayout();

      this.btnVideo.Left = 1;
      // Each tile gets a third of the current width, rounded, with 1-pixel gaps. For a width of
      // 530, each width is 177: Video spans 1 to 178, Audio 179 to 356, Device 357 to 534.
      this.btnVideo.Width = (int)Math.Round((double)this.Width / 3.0);
      this.btnAudio.Left = this.btnVideo.Right + 1;
      this.btnAudio.Width = (int)Math.Round((double)this.Width / 3.0);
      this.btnDevice.Left = this.btnAudio.Right + 1;
      this.btnDevice.Width = (int)Math.Round((double)this.Width / 3.0);

      this.ResumeLayout();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnLoad(EventArgs e)
    {
      base.OnLoad(e);

      // Any type other than Audio or Device opens the Video tab. The handlers ignore their sender
      // and arguments, so null is passed.
      ProfileManager.Profile.FormatType curType = this.CurProfile.Type;
      if (curType == ProfileManager.Profile.FormatType.Audio)
      {
        this.BtnAudio_Click(null, null);
      }
      else if (curType == ProfileManager.Profile.FormatType.Device)
      {
        this.BtnDevice_Click(null, null);
      }
      else
      {
        this.BtnVideo_Click(null, null);
      }

      // Focus goes to the profile list so wheel input scrolls it.
      if (this.listProfile.CanFocus && !this.listProfile.ContainsFocus)
        this.listProfile.Focus();
      this.listProfile.SelectedItem = this.CurProfile;

      // If CurProfile is not among the shown rows, the first row is chosen; an empty or null list
      // leaves nothing selected.
      if (this.listProfile.SelectedIndex == -1 && this.listProfile.Items != null)
      {
        if (this.listProfile.Items.Length > 0)
        {
          this.listProfile.SelectedIndex = 0;
        }
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
		private void ListPreset_MouseWheel(object sender, MouseEventArgs e)
    {
      // Moves focus to the profile list when the wheel turns over the preset list while the
      // pointer is over the profile list.
      if (this.listProfile.CanFocus && !this.listProfile.ContainsFocus)
      {
        // listProfile.Bounds is relative to pnlleft, which the designer docks at the control's
        // origin, so it is compared directly with the point in this control's coordinates.
        Rectangle bounds = this.listProfile.Bounds;
        Point point = this.PointToClient(((Control)sender).PointToScreen(e.Location));

        if (bounds.Contains(point))
        {
          this.listProfile.Focus();
          // Marking the event handled keeps this wheel step from also scrolling the preset list;
          // this works only when the arguments are HandledMouseEventArgs.
          HandledMouseEventArgs handledMouseEventArgs = e as HandledMouseEventArgs;
          if (handledMouseEventArgs != null)
            handledMouseEventArgs.Handled = true;
        }
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
		private void ListPreset_Click(object sender, EventArgs e)
    {
      // CurProfile is replaced only when the sender is a ListBox; closing the drop-down and
      // raising Click_ happen either way.
      if (sender is ListBox)
      {
        ProfileManager.Profile profile = this.listProfile.SelectedItem as ProfileManager.Profile;
        if (profile != null)
        {
          // The copy keeps at most one preset: a one-element array with the selected preset, or
          // null when no preset is selected.
          this.CurProfile = new ProfileManager.Profile(profile)
          {
            Presets = this.listPreset.SelectedItem != null ? new ProfileManager.ProfilePreset[] { this.listPreset.SelectedItem as ProfileManager.ProfilePreset } : null
          };
        }
      }

      // Walks up the parent chain to the first ToolStripDropDown and closes it, so a pick made in
      // a drop-down dismisses it; with no such ancestor the loop ends at null.
      Control control = this.Parent;
      while (control != null)
      {
        if (control is ToolStripDropDown)
        {
          ((ToolStripDropDown)control).Close();
          break;
        }

        control = control.Parent;
      }

      // Raised with this control as sender, after CurProfile has been updated.
      this.Click_?.Invoke(this, e);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void ListPreset_DoubleClick(object sender, EventArgs e)
    {
      // Forwards the double-click with this control as sender; CurProfile is not changed here.
      this.DoubleClick_?.Invoke(this, e);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void ListProfile_MouseWheel(object sender, MouseEventArgs e)
    {
      if (this.listPreset.CanFocus && !this.listPreset.ContainsFocus)
      {
        // listPreset sits inside pnlSub, which starts to the right of the 158-pixel left panel, so
        // its bounds go through screen coordinates into this control's. For example, (0,0,388,434)
        // in pnlSub becomes (158,0,388,434) here.
        Rectangle bounds = this.RectangleToClient(this.listPreset.Parent.RectangleToScreen(this.listPreset.Bounds));
        Point point = this.PointToClient(((Control)sender).PointToScreen(e.Location));
        if (bounds.Contains(point))
        {
          this.listPreset.Focus();
          HandledMouseEventArgs handledMouseEventArgs = e as HandledMouseEventArgs;
          if (handledMouseEventArgs != null)
            handledMouseEventArgs.Handled = true;
        }
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void ListProfile_SelectedIndexChanged(object sender, EventArgs e)
    {
      ListBox listBox = sender as ListBox;
      if (listBox != null)
      {
        // The selected profile, or null, is passed to the preset list through its Item property.
        this.listPreset.Item = listBox.SelectedItem as ProfileManager.Profile;
        // The stored preset is restored only when the chosen profile equals CurProfile by ==, and
        // then only its first preset is selected.
        if (this.listPreset.Item != null && this.listPreset.Item == this.CurProfile)
        {
          if (this.CurProfile.Presets != null && this.CurProfile.Presets.Length > 0)
          {
            this.listPreset.SelectedItem = this.CurProfile.Presets[0];
          }
        }
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnVideo_Click(object sender, EventArgs e)
    {
      // Exactly one tile is marked selected.
      this.btnVideo.IsSelected = true;
      this.btnRecently.IsSelected = false;
      this.btnAudio.IsSelected = false;
      this.btnDevice.IsSelected = false;

      // Any exception while filling or selecting the list is caught and ignored, leaving the Video
      // tile marked selected.
      try
      {
        ProfileManager.Profile[] profiles = null;
        if (this.Profiles != null)
        {
          profiles = this.Profiles.Where(profile =>
          {
            return profile.Type == ProfileManager.Profile.FormatType.Video;
          }).ToArray();
        }
        this.listProfile.Items = profiles;

        if (this.listProfile.CanFocus && !this.listProfile.ContainsFocus)
          this.listProfile.Focus();
        this.listProfile.SelectedItem = this.CurProfile;

        // Falls back to the first row when CurProfile is not in the filtered list.
        if (this.listProfile.SelectedIndex == -1 && this.listProfile.Items != null)
        {
          if (this.listProfile.Items.Length > 0)
            this.listProfile.SelectedIndex = 0;
        }
      }
      catch (Exception)
      {
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnRecently_TSelected(object sender, EventArgs e)
    {
      // Changes only the tile highlight; the profile list is not refilled. Raised through
      // TSelected, which the btnRecently setter wires.
      this.btnRecently.IsSelected = true;
      this.btnVideo.IsSelected = false;
      this.btnAudio.IsSelected = false;
      this.btnDevice.IsSelected = false;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnAudio_Click(object sender, EventArgs e)
    {
      // Same steps as the Video tab, filtered to Audio profiles and without the exception guard.
      this.btnAudio.IsSelected = true;
      this.btnRecently.IsSelected = false;
      this.btnVideo.IsSelected = false;
      this.btnDevice.IsSelected = false;

      ProfileManager.Profile[] profiles = null;
      if (this.Profiles != null)
      {
        profiles = this.Profiles.Where(profile =>
        {
          return profile.Type == ProfileManager.Profile.FormatType.Audio;
        }).ToArray();
      }
      this.listProfile.Items = profiles;

      if (this.listProfile.CanFocus && !this.listProfile.ContainsFocus)
        this.listProfile.Focus();
      this.listProfile.SelectedItem = this.CurProfile;

      if (this.listProfile.SelectedIndex == -1
          && this.listProfile.Items != null)
      {
        if (this.listProfile.Items.Length > 0)
          this.listProfile.SelectedIndex = 0;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnDevice_Click(object sender, EventArgs e)
    {
      // Same steps as the Video tab, filtered to Device profiles.
      this.btnDevice.IsSelected = true;
      this.btnRecently.IsSelected = false;
      this.btnVideo.IsSelected = false;
      this.btnAudio.IsSelected = false;

      ProfileManager.Profile[] profiles = null;
      if (this.Profiles != null)
      {
        profiles = this.Profiles.Where(profile =>
        {
          return profile.Type == ProfileManager.Profile.FormatType.Device;
        }).ToArray();
      }
      this.listProfile.Items = profiles;

      if (this.listProfile.CanFocus && !this.listProfile.ContainsFocus)
        this.listProfile.Focus();
      this.listProfile.SelectedItem = this.CurProfile;

      if (this.listProfile.SelectedIndex == -1
          && this.listProfile.Items != null)
      {
        if (this.listProfile.Items.Length > 0)
          this.listProfile.SelectedIndex = 0;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCode()]
    [MethodImpl(MethodImplOptions.NoInlining)]
		protected override void Dispose(bool disposing)
		{
			try
			{
				// Child components are disposed only on an explicit dispose; the finally block
				// makes sure base.Dispose runs even if that throws.
				if (disposing && this.components != null)
				{
					this.components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

    /// <summary>
    /// Builds the layout. Docking handles the last-added control first, so pnlbotton spans the full
    /// bottom, pnlleft takes the left edge above it, and pnlSub fills the rest. Each control
    /// property setter wires its event handlers as the control is assigned here.
    /// </summary>
    [global::System.Diagnostics.DebuggerStepThrough()]
    [MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeComponent()
		{
      this.pnlSub = new PanelEx();
      this.pnlleft = new PanelEx();
      this.listProfile = new ProFileControls.ImageListBoxProfile();
      this.pnlbotton = new PanelEx();
      this.btnDevice = new TabPageTile();
      this.btnAudio = new TabPageTile();
      this.btnVideo = new TabPageTile();
      this.btnRecently = new TabPageTile();
      this.listPreset = new ProFileControls.ImageListBoxPreset();
      this.pnlSub.SuspendLayout();
      this.pnlleft.SuspendLayout();
      this.pnlbotton.SuspendLayout();
      this.SuspendLayout();

      this.pnlSub.Controls.Add(this.listPreset);
      this.pnlSub.Dock = DockStyle.Fill;
      this.pnlSub.Location = new Point(158, 0);
      this.pnlSub.Name = "pnlSub";
      this.pnlSub.Size = new Size(388, 434);
      this.pnlSub.TabIndex = 2;

      this.pnlleft.Controls.Add(this.listProfile);
      this.pnlleft.Dock = DockStyle.Left;
      this.pnlleft.Location = new Point(0, 0);
      this.pnlleft.Name = "pnlleft";
      this.pnlleft.Size = new Size(158, 454);
      this.pnlleft.TabIndex = 0;

      this.listProfile.BackColor = Color.Transparent;
      this.listProfile.BackgroundImageLayout = ImageLayout.Center;
      this.listProfile.BorderStyle = BorderStyle.None;
      this.listProfile.Dock = DockStyle.Fill;
      this.listProfile.IntegralHeight = false;
      this.listProfile.Items = new ProfileManager.Profile[] { };
      this.listProfile.Location = new Point(0, 0);
      this.listProfile.Margin = new Padding(0);
      this.listProfile.Name = "listProfile";
      this.listProfile.NormalBorderColor = Color.Empty;
      this.listProfile.Size = new Size(158, 434);
      this.listProfile.TabIndex = 0;
      this.listProfile.TabStop = false;

      this.pnlbotton.BackColor = Color.Transparent;
      this.pnlbotton.Controls.Add(this.btnDevice);
      this.pnlbotton.Controls.Add(this.btnAudio);
      this.pnlbotton.Controls.Add(this.btnVideo);
      this.pnlbotton.Controls.Add(this.btnRecently);
      this.pnlbotton.Dock = DockStyle.Bottom;
      this.pnlbotton.Location = new Point(0, 434);
      this.pnlbotton.Name = "pnlbotton";
      this.pnlbotton.Size = new Size(546, 54);
      this.pnlbotton.TabIndex = 1;

      this.btnDevice.BackColor = Color.FromArgb(43, 50, 69);
      this.btnDevice.Cursor = Cursors.Hand;
      this.btnDevice.Dock = DockStyle.Left;
      this.btnDevice.ImageHover = null;
      this.btnDevice.ImageNormal = null;
      this.btnDevice.ImageSelected = null;
      this.btnDevice.IsSelected = false;
      this.btnDevice.Location = new Point(408, 0);
      this.btnDevice.Name = "btnDevice";
      this.btnDevice.Size = new Size(136, 54);
      this.btnDevice.SuspendTeSelected = false;
      this.btnDevice.TabIndex = 3;
      this.btnDevice.Title = Languages.Resources.Menu_225;

      this.btnAudio.BackColor = Color.FromArgb(43, 50, 69);
      this.btnAudio.Cursor = Cursors.Hand;
      this.btnAudio.Dock = DockStyle.Left;
      this.btnAudio.ImageHover = null;
      this.btnAudio.ImageNormal = null;
      this.btnAudio.ImageSelected = null;
      this.btnAudio.IsSelected = false;
      this.btnAudio.Location = new Point(272, 0);
      this.btnAudio.Name = "btnAudio";
      this.btnAudio.Size = new Size(136, 54);
      this.btnAudio.SuspendTeSelected = false;
      this.btnAudio.TabIndex = 2;
      this.btnAudio.Title = Languages.Resources.Menu_224;

      this.btnVideo.BackColor = Color.FromArgb(43, 50, 69);
      this.btnVideo.Cursor = Cursors.Hand;
      this.btnVideo.Dock = DockStyle.Left;
      this.btnVideo.ImageHover = null;
      this.btnVideo.ImageNormal = null;
      this.btnVideo.ImageSelected = null;
      this.btnVideo.IsSelected = false;
      this.btnVideo.Location = new Point(136, 0);
      this.btnVideo.Name = "btnVideo";
      this.btnVideo.Size = new Size(136, 54);
      this.btnVideo.SuspendTeSelected = false;
      this.btnVideo.TabIndex = 1;
      this.btnVideo.Title = Languages.Resources.Menu_223;

      this.btnRecently.BackColor = Color.FromArgb(50, 58, 73);
      this.btnRecently.Cursor = Cursors.Hand;
      this.btnRecently.Dock = DockStyle.Left;
      this.btnRecently.ImageHover = null;
      this.btnRecently.ImageNormal = null;
      this.btnRecently.ImageSelected = null;
      this.btnRecently.IsSelected = true;
      this.btnRecently.Location = new Point(0, 0);
      this.btnRecently.Name = "btnRecently";
      this.btnRecently.Size = new Size(136, 54);
      this.btnRecently.SuspendTeSelected = false;
      this.btnRecently.TabIndex = 0;
      this.btnRecently.Title = "Recently";

      this.listPreset.BackColor = Color.Transparent;
      this.listPreset.BorderStyle = BorderStyle.None;
      this.listPreset.CornerRadius = new ArcRadiusF(0f);
      this.listPreset.Dock = DockStyle.Fill;
      this.listPreset.DownBorderColor = Color.Empty;
      this.listPreset.DrawMode = DrawMode.OwnerDrawFixed;
      this.listPreset.Font = new Font(Languages.Properties.Resources.Font8, 8f);
      this.listPreset.FormattingEnabled = true;
      this.listPreset.HoverBorderColor = Color.Empty;
      this.listPreset.Item = null;
      this.listPreset.ItemHeight = 72;
      this.listPreset.Items = new ProfileManager.ProfilePreset[] { };
      this.listPreset.Location = new Point(0, 0);
      this.listPreset.Margin = new Padding(0);
      this.listPreset.Name = "listPreset";
      this.listPreset.NormalBorderColor = Color.Empty;
      this.listPreset.Size = new Size(388, 434);
      this.listPreset.TabIndex = 0;

      this.AutoScaleDimensions = new SizeF(96f, 96f);
      this.AutoScaleMode = AutoScaleMode.Dpi;
      this.BackColor = Color.Transparent;
      this.Controls.Add(this.pnlSub);
      this.Controls.Add(this.pnlleft);
      this.Controls.Add(this.pnlbotton);
      this.Name = "ProfileBox";
      this.Size = new Size(530, 488);
      this.pnlSub.ResumeLayout(false);
      this.pnlleft.ResumeLayout(false);
      this.pnlbotton.ResumeLayout(false);
      this.ResumeLayout(false);
    }

    #region Events
    /// <summary>
    /// Raised after a preset click, with CurProfile already holding the chosen profile and preset.
    /// </summary>
    public event EventHandler Click_;

    /// <summary>
    /// Raised on a preset-list double-click.
    /// </summary>
    public event EventHandler DoubleClick_;
    #endregion

    #region Controls
    /// <summary>
    /// The panel setters only store the value and wire no events. Synchronized locks on this
    /// instance during assignment.
    /// </summary>
    internal virtual PanelEx pnlleft
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return this._pnlleft;
      }

      [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
      set
      {
        this._pnlleft = value;
      }
    }
    internal virtual PanelEx pnlbotton
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return this._pnlbotton;
      }

      [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
      set
      {
        this._pnlbotton = value;
      }
    }
    internal virtual PanelEx pnlSub
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return this._pnlSub;
      }

      [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
      set
      {
        this._pnlSub = value;
      }
    }
    internal virtual TabPageTile btnRecently
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return this._btnRecently;
      }

      [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
      set
      {
        // The old tile's handler is removed before the new tile is stored, so replacing the
        // control never leaves two subscriptions. A fresh delegate removes correctly because
        // delegates compare by target and method.
        EventHandler handler = new EventHandler(this.BtnRecently_TSelected);
        TabPageTile tabPageTile = this._btnRecently;
        if (tabPageTile != null)
        {
          tabPageTile.TSelected -= handler;
        }
        this._btnRecently = value;
        tabPageTile = this._btnRecently;
        if (tabPageTile != null)
        {
          tabPageTile.TSelected += handler;
        }
      }
    }
    internal virtual TabPageTile btnVideo
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return this._btnVideo;
      }

      [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
      set
      {
        // A Video tile click runs BtnVideo_Click; the Audio and Device setters follow the same
        // pattern.
        EventHandler handler = new EventHandler(this.BtnVideo_Click);
        TabPageTile tabPageTile = this._btnVideo;
        if (tabPageTile != null)
        {
          tabPageTile.Click -= handler;
        }
        this._btnVideo = value;
        tabPageTile = this._btnVideo;
        if (tabPageTile != null)
        {
          tabPageTile.Click += handler;
        }
      }
    }
    internal virtual TabPageTile btnAudio
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return this._btnAudio;
      }
      [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
      set
      {
        EventHandler handler = new EventHandler(this.BtnAudio_Click);
        TabPageTile tabPageTile = this._btnAudio;
        if (tabPageTile != null)
        {
          tabPageTile.Click -= handler;
        }

        this._btnAudio = value;
        tabPageTile = this._btnAudio;
        if (tabPageTile != null)
        {
          tabPageTile.Click += handler;
        }
      }
    }
    internal virtual TabPageTile btnDevice
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return this._btnDevice;
      }
      [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
      set
      {
        EventHandler handler = new EventHandler(this.BtnDevice_Click);
        TabPageTile tabPageTile = this._btnDevice;
        if (tabPageTile != null)
        {
          tabPageTile.Click -= handler;
        }
        this._btnDevice = value;
        tabPageTile = this._btnDevice;
        if (tabPageTile != null)
        {
          tabPageTile.Click += handler;
        }
      }
    }
    internal virtual ProFileControls.ImageListBoxProfile listProfile
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return this._listProfile;
      }
      [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
      set
      {
        // Wheel and selection-change handlers move from the old list to the new one; selection
        // changes drive the preset list.
        MouseEventHandler mouseWheelHandler = new MouseEventHandler(this.ListProfile_MouseWheel);
        EventHandler selectedIndexChangedHandler = new EventHandler(this.ListProfile_SelectedIndexChanged);
        ProFileControls.ImageListBoxProfile imageListBoxProfile = this._listProfile;
        if (imageListBoxProfile != null)
        {
          imageListBoxProfile.MouseWheel -= mouseWheelHandler;
          imageListBoxProfile.SelectedIndexChanged -= selectedIndexChangedHandler;
        }

        this._listProfile = value;

        imageListBoxProfile = this._listProfile;
        if (imageListBoxProfile != null)
        {
          imageListBoxProfile.MouseWheel += mouseWheelHandler;
          imageListBoxProfile.SelectedIndexChanged += selectedIndexChangedHandler;
        }
      }
    }
    internal virtual ProFileControls.ImageListBoxPreset listPreset
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return this._listPreset;
      }

      [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
      set
      {
        // The preset list carries three handlers, and all three move from the old instance to the
        // new one.
        MouseEventHandler mouseWheelHandler = new MouseEventHandler(this.ListPreset_MouseWheel);
        EventHandler clickHandler = new EventHandler(this.ListPreset_Click);
        EventHandler doubleClickHandler = new EventHandler(this.ListPreset_DoubleClick);
        ProFileControls.ImageListBoxPreset imageListBoxPreset = this._listPreset;
        if (imageListBoxPreset != null)
        {
          imageListBoxPreset.MouseWheel -= mouseWheelHandler;
          imageListBoxPreset.Click -= clickHandler;
          imageListBoxPreset.DoubleClick -= doubleClickHandler;
        }

        this._listPreset = value;

        imageListBoxPreset = this._listPreset;
        if (imageListBoxPreset != null)
        {
          imageListBoxPreset.MouseWheel += mouseWheelHandler;
          imageListBoxPreset.Click += clickHandler;
          imageListBoxPreset.DoubleClick += doubleClickHandler;
        }
      }
    }
    #endregion

    #region Memer
    /// <summary>
    /// May be null; Dispose checks before disposing it.
    /// </summary>
    private IContainer components;

    /// <summary>
    /// Each backing field names the property through which it is accessed, and the setters for the
    /// tiles and lists wire events.
    /// </summary>
    [AccessedThroughProperty("pnlleft")]
    private PanelEx _pnlleft;

    [AccessedThroughProperty("pnlbotton")]
    private PanelEx _pnlbotton;

    [AccessedThroughProperty("pnlSub")]
    private PanelEx _pnlSub;

    [AccessedThroughProperty("btnRecently")]
    private TabPageTile _btnRecently;

    [AccessedThroughProperty("btnVideo")]
    private TabPageTile _btnVideo;

    [AccessedThroughProperty("btnAudio")]
    private TabPageTile _btnAudio;

    [AccessedThroughProperty("btnDevice")]
    private TabPageTile _btnDevice;

    [AccessedThroughProperty("listProfile")]
    private ProFileControls.ImageListBoxProfile _listProfile;

    [AccessedThroughProperty("listPreset")]
    private ProFileControls.ImageListBoxPreset _listPreset;

    private static Dictionary<string, string> _formatInfomations;

    /// <summary>
    /// Backing field for CurProfile; it has no value until a caller sets it or a preset is clicked.
    /// </summary>
    private ProfileManager.Profile _curProfile;

    /// <summary>
    /// Backing field for Profiles, filled once in the constructor.
    /// </summary>
    private ProfileManager.Profile[] _profiles;
    #endregion
	}
}
