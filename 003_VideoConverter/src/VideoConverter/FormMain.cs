/*
 * Builds the main window: a tray icon with a context menu, a row of tab tiles, a content panel
 * that hosts one page per tab, and a status panel at the bottom. The constructor creates the
 * controls through InitializeComponent. OnLoad then registers pages in m_controlPages, hooks tab
 * clicks, notifies each page and applies translated texts. OnShown stores the window handle,
 * notifies pages again and runs license and update checks. Tab clicks go through ShowTabPage,
 * which shows one page with its tile and status bar and hides the rest, and static helpers reach
 * the one shared form through Instance.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.IO;

using log4net;

using AppCore;
using CommonUtility;
using CommonUtility.ProjectInfoManger;

using VideoConverter.Controls;

using VideoConverter.Properties;

namespace VideoConverter
{
    /// <summary>
    /// Main window derived from FormMainApp. Members used here but not declared in this class
    /// include DirectExiting, DirectExit, AutoDisableMask, ShowDisableMask, ShowFeedback,
    /// RegisterHotkey, CheckLicense and GetMenuButtonRect.
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
    public class FormMain : FormMainApp
    {
#region Member Variables

        /// <summary>
        /// Logging
        /// </summary>
        private ILog logger = LogManager.GetLogger(typeof(FormMain));

        // As we control only one instance of our form,
        // we can define it is as "static variable"
        // instead of Singleton pattern

        /// <summary>
        /// main form instance (global variable)
        /// </summary>
        private static FormMain m_instance = null;
        /// <summary>
        /// Lock taken by Instance only while the shared form is first being created; once
        /// m_instance is set, later reads skip it.
        /// </summary>
        private static object mf_lockObj = new object();

        /// <summary>
        /// Pages keyed by tab index. It is created in the constructor and filled by InitMenu during
        /// OnLoad, so it stays empty until the form loads. Every loop that notifies pages walks
        /// this dictionary, so a page not added here receives no load, shown, closing or closed
        /// calls.
        /// </summary>
        private Dictionary<MainPageIndex, MainPageTabControl> m_controlPages;

        /// <summary>
        /// Converter page created in InitMenu; the same object is stored as the Ctrl of the Convert
        /// entry.
        /// </summary>
        private ConverterPage converterPage;

        /// <summary>
        /// Container created first in InitializeComponent. The tray icon and the context menu are
        /// constructed with it, and Dispose releases it.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Backing fields for the menu properties below. Properties that carry a Click handler move
        /// it from the old item to the new one whenever the field is replaced.
        /// </summary>
        private ToolStripMenuItemEx _miSettings;
        private ToolStripMenuItemEx _miLang;
        private System.Windows.Forms.ToolStripSeparator _miSep1;
        private ToolStripMenuItemEx _miFAQ;
        private ToolStripMenuItemEx _miHelp;
        private ToolStripMenuItemEx _miSupport;
        private ToolStripMenuItemEx _miFeedback;
        private System.Windows.Forms.ToolStripSeparator _miSep2;
        private ToolStripMenuItemEx _miRegister;
        private ToolStripMenuItemEx _miUpdate;
        private System.Windows.Forms.ToolStripSeparator _miSep3;
        private ToolStripMenuItemEx _miAbout;
        private ToolStripMenuItemEx _miShare;

#endregion

#region Control Items

        #region Toolbar Buttons
        /// <summary>
        /// Tabs
        /// </summary>
        internal virtual Panel pnlContent { get; set; }
        /// <summary>
        /// Status strip docked to the bottom. Both status bars are its children, and
        /// ModifyControlLayout ends the content panel at its Top.
        /// </summary>
        internal virtual PanelEx pnlStatus { get; set; }

        /// <summary>
        /// Tab tiles along the top. InitTabEvents hooks all four to Tab_Click, but SetTabImages
        /// sets images only on tab_convert, and InitMenu registers a page only for it.
        /// </summary>
        internal virtual TileButton tab_convert { get; set; }
        /// <summary>
        /// Tiles are placed 125 pixels apart (x = 300, 425, 550, 675) and are 115 wide, which
        /// leaves 10 pixels between neighbours.
        /// </summary>
        internal virtual TileButton tab_download { get; set; }

        internal virtual TileButton tab_CreateVideo { get; set; }
        internal virtual TileButton tab_toolbox { get; set; }
        #endregion
        
        #region Context Menu Items

        /// <summary>
        /// TrayUI Context Menu Trigger
        /// </summary>
        private NotifyIcon notifyIcon { 
            // Auto-property whose setter is marked Synchronized, so an assignment takes a lock on
            // the form instance; NoInlining keeps the JIT from inlining either accessor.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set; 
        }

        /// <summary>
        /// TrayUI Context Menu
        /// </summary>
        private ContextMenuStrip MenuMain { 
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set; 
        }

        /// <summary>
        /// Replacing the item moves the miSettings_Click subscription from the old item to the new
        /// one, so the handler stays attached once, to whichever item is current.
        /// </summary>
        private ToolStripMenuItemEx miSettings {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miSettings;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                // A new delegate for the same method and target compares equal, so the -= below
                // removes the subscription made by the previous assignment.
                EventHandler eventHandler = new EventHandler(this.miSettings_Click);
                ToolStripMenuItemEx toolStripMenuItemExLocal = this._miSettings;
                if (toolStripMenuItemExLocal != null)
                    toolStripMenuItemExLocal.Click -= eventHandler;
                this._miSettings = value;
                toolStripMenuItemExLocal = this._miSettings;
                // Assigning null leaves no item subscribed; only a non-null item gets the handler.
                if (toolStripMenuItemExLocal == null)
                    return;
                toolStripMenuItemExLocal.Click += eventHandler;
            }
        }

        /// <summary>
        /// Same swap pattern as miSettings, wiring miLang_Click.
        /// </summary>
        private ToolStripMenuItemEx miLang {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miLang;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler eventHandler = new EventHandler(this.miLang_Click);
                ToolStripMenuItemEx toolStripMenuItemExLocal = this._miLang;
                if (toolStripMenuItemExLocal != null)
                    toolStripMenuItemExLocal.Click -= eventHandler;
                this._miLang = value;
                toolStripMenuItemExLocal = this._miLang;
                if (toolStripMenuItemExLocal == null)
                    return;
                toolStripMenuItemExLocal.Click += eventHandler;
            }
        }

        /// <summary>
        /// Separator accessors only store the field; no event is involved.
        /// </summary>
        internal virtual ToolStripSeparator miSep1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miSep1;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._miSep1 = value;
            }
        }

        /// <summary>
        /// The miFAQ and miHelp setters store the item without subscribing any Click handler.
        /// miHelp carries miSupport and miFeedback as its drop-down items instead.
        /// </summary>
        private ToolStripMenuItemEx miFAQ {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miFAQ;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._miFAQ = value;
            }
        }
        private ToolStripMenuItemEx miHelp {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miHelp;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._miHelp = value;
            }
        }

        /// <summary>
        /// Wires miSupport_Click with the same detach-then-attach pattern.
        /// </summary>
        internal virtual ToolStripMenuItemEx miSupport {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miSupport;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler eventHandler = new EventHandler(this.miSupport_Click);
                ToolStripMenuItemEx toolStripMenuItemExLocal = this._miSupport;
                if (toolStripMenuItemExLocal != null)
                    toolStripMenuItemExLocal.Click -= eventHandler;
                this._miSupport = value;
                toolStripMenuItemExLocal = this._miSupport;
                if (toolStripMenuItemExLocal == null)
                    return;
                toolStripMenuItemExLocal.Click += eventHandler;
            }
        }

        /// <summary>
        /// Wires miFeedback_Click; OnAppsButtonClicked also calls that handler directly with null
        /// arguments.
        /// </summary>
        internal virtual ToolStripMenuItemEx miFeedback {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miFeedback;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler eventHandler = new System.EventHandler(this.miFeedback_Click);
                ToolStripMenuItemEx toolStripMenuItemExLocal = this._miFeedback;
                if (toolStripMenuItemExLocal != null)
                    toolStripMenuItemExLocal.Click -= eventHandler;
                this._miFeedback = value;
                toolStripMenuItemExLocal = this._miFeedback;
                if (toolStripMenuItemExLocal == null)
                    return;
                toolStripMenuItemExLocal.Click += eventHandler;
            }
        }
        
        private ToolStripSeparator miSep2
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miSep2;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._miSep2 = value;
            }
        }

        /// <summary>
        /// Wires miRegister_Click, which OnAccountButtonClicked also calls.
        /// </summary>
        private ToolStripMenuItemEx miRegister {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miRegister;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler eventHandler = new System.EventHandler(this.miRegister_Click);
                ToolStripMenuItemEx toolStripMenuItemExLocal = this._miRegister;
                if (toolStripMenuItemExLocal != null)
                    toolStripMenuItemExLocal.Click -= eventHandler;
                this._miRegister = value;
                toolStripMenuItemExLocal = this._miRegister;
                if (toolStripMenuItemExLocal == null)
                    return;
                toolStripMenuItemExLocal.Click += eventHandler;
            }
        }

        /// <summary>
        /// Wires miUpdate_Click with the same swap pattern.
        /// </summary>
        private ToolStripMenuItemEx miUpdate {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miUpdate;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler eventHandler = new EventHandler(this.miUpdate_Click);
                ToolStripMenuItemEx toolStripMenuItemExLocal = this._miUpdate;
                if (toolStripMenuItemExLocal != null)
                    toolStripMenuItemExLocal.Click -= eventHandler;
                this._miUpdate = value;
                toolStripMenuItemExLocal = this._miUpdate;
                if (toolStripMenuItemExLocal == null)
                    return;
                toolStripMenuItemExLocal.Click += eventHandler;
            }
        }

        internal virtual ToolStripSeparator miSep3 {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miSep3;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._miSep3 = value;
            }
        }

        /// <summary>
        /// Wires miAbout_Click with the same swap pattern.
        /// </summary>
        private ToolStripMenuItemEx miAbout {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miAbout;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler eventHandler = new EventHandler(this.miAbout_Click);
                ToolStripMenuItemEx toolStripMenuItemExLocal = this._miAbout;
                if (toolStripMenuItemExLocal != null)
                    toolStripMenuItemExLocal.Click -= eventHandler;
                this._miAbout = value;
                toolStripMenuItemExLocal = this._miAbout;
                if (toolStripMenuItemExLocal == null)
                    return;
                toolStripMenuItemExLocal.Click += eventHandler;
            }
        }
        
        /// <summary>
        /// Wires miShare_Click; in the context menu this item sits third, after miLang.
        /// </summary>
        internal virtual ToolStripMenuItemEx miShare {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._miShare;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler eventHandler = new EventHandler(this.miShare_Click);
                ToolStripMenuItemEx toolStripMenuItemExLocal = this._miShare;
                if (toolStripMenuItemExLocal != null)
                    toolStripMenuItemExLocal.Click -= eventHandler;
                this._miShare = value;
                toolStripMenuItemExLocal = this._miShare;
                if (toolStripMenuItemExLocal == null)
                    return;
                toolStripMenuItemExLocal.Click += eventHandler;
            }
        }
        #endregion
        
        #region Status Bar

        /// <summary>
        /// Status bar used by the Convert page entry. InitMenu sizes it, and ShowTabPage toggles
        /// its visibility.
        /// </summary>
        internal virtual ConvertStatusBar ConvertStatusBar { 
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set; 
        }

        /// <summary>
        /// Added to pnlStatus but not tied to any page entry, so ShowTabPage never changes its
        /// visibility.
        /// </summary>
        internal virtual DownloadStatusBar DownloadStatusBar { 
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set; 
        }
        #endregion

        #endregion

#region Public properties

        /// <summary>
        /// m_controlPages must exist before InitializeComponent runs. SetTabImages must come after
        /// it, because it uses tab_convert, pnlStatus and MenuMain, which InitializeComponent
        /// creates.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public FormMain()
        {
            m_controlPages = new Dictionary<MainPageIndex, MainPageTabControl>();
            InitializeComponent();
            SetTabImages();
        }

        /// <summary>
        /// Main form instance
        /// </summary>
        public static FormMain Instance
        {
            // Double-checked creation: the outer test skips the lock once the form exists, and the
            // inner test stops a thread that waited on the lock from building a second form. The
            // first read from any caller, including the static helpers below, constructs the form
            // if none exists yet.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                if (m_instance == null)
                {
                    // Lock the object
                    lock (mf_lockObj)
                    {
                        if (m_instance == null)
                        {
                            m_instance = new FormMain();
                        }
                    }
                }
                return m_instance;
            }
        }

#endregion

#region Initialization
        /// <summary>
        /// Release the components
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // base.Dispose runs in finally, so the base form is released even if disposing the
            // tray icon or the container throws.
            try
            {
                // Members are released only on an explicit Dispose (disposing true), and only once
                // InitializeComponent has created the container.
                if (disposing && this.components != null)
                {
                    // Mono's NotifyIcon does not join the container it is given; its tray icon goes here.
                    this.notifyIcon.Dispose();
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Init all controls in FormMain
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            
            this.notifyIcon = new System.Windows.Forms.NotifyIcon(this.components);
            this.MenuMain = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.miSettings = new ToolStripMenuItemEx();
            this.miLang = new ToolStripMenuItemEx();
            this.miSep1 = new System.Windows.Forms.ToolStripSeparator();
            this.miFAQ = new ToolStripMenuItemEx();
            this.miHelp = new ToolStripMenuItemEx();
            this.miSupport = new ToolStripMenuItemEx();
            this.miFeedback = new ToolStripMenuItemEx();
            this.miSep2 = new System.Windows.Forms.ToolStripSeparator();
            this.miRegister = new ToolStripMenuItemEx();
            this.miUpdate = new ToolStripMenuItemEx();
            this.miSep3 = new System.Windows.Forms.ToolStripSeparator();
            this.miAbout = new ToolStripMenuItemEx();
            this.miShare = new ToolStripMenuItemEx();
            this.ConvertStatusBar = new ConvertStatusBar();
            this.DownloadStatusBar = new DownloadStatusBar();
            this.pnlContent = new System.Windows.Forms.Panel();
            this.pnlStatus = new PanelEx();

            this.tab_convert = new TileButton();
            this.tab_download = new TileButton();
            this.tab_CreateVideo = new TileButton();
            this.tab_toolbox = new TileButton();

            this.pnlStatus.SuspendLayout();
            this.MenuMain.SuspendLayout();
            this.SuspendLayout();

            this.notifyIcon.Text = "Pelmerel® Video Converter Pro";
            this.notifyIcon.Icon = VideoConverter.Properties.Resources.Icon;
            this.notifyIcon.Visible = true;
            this.notifyIcon.Click += delegate { ShowForm(); };

            this.MenuMain.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.miSettings,
            this.miLang,
            this.miShare,
            this.miSep1,
            this.miFAQ,
            this.miHelp,
            this.miSep2,
            this.miRegister,
            this.miUpdate,
            this.miSep3,
            this.miAbout});
            this.MenuMain.Margin = new System.Windows.Forms.Padding(0, 5, 0, 0);
            this.MenuMain.Name = "MenuMain";
            this.MenuMain.ShowImageMargin = false;
            this.MenuMain.Size = new System.Drawing.Size(174, 310);

            this.miSettings.BackColor = System.Drawing.Color.Transparent;
            this.miSettings.Font = new System.Drawing.Font("Segoe UI", 9f);
            this.miSettings.ForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miSettings.HoverForeColor = System.Drawing.Color.FromArgb(123, 77, 188);
            this.miSettings.HoverImage = null;
            this.miSettings.Name = "miGoPro";
            this.miSettings.NormalForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miSettings.NormalImage = null;
            this.miSettings.Padding = new System.Windows.Forms.Padding(6, 8, 0, 8);
            this.miSettings.Size = new System.Drawing.Size(179, 36);
            this.miSettings.Text = "49";

            this.miLang.BackColor = System.Drawing.Color.Transparent;
            this.miLang.Font = new System.Drawing.Font("Microsoft Sans Serif", 9f);
            this.miLang.ForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miLang.HoverForeColor = System.Drawing.Color.FromArgb(123, 77, 188);
            this.miLang.HoverImage = null;
            this.miLang.Name = "miLang";
            this.miLang.NormalForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miLang.NormalImage = null;
            this.miLang.Padding = new System.Windows.Forms.Padding(6, 8, 0, 8);
            this.miLang.Size = new System.Drawing.Size(179, 36);
            this.miLang.Text = "38";
            
            this.miSep1.BackColor = System.Drawing.Color.FromArgb(56, 53, 54);
            this.miSep1.ForeColor = System.Drawing.Color.FromArgb(56, 53, 54);
            this.miSep1.Name = "miSep";
            this.miSep1.Size = new System.Drawing.Size(170, 6);
            this.miSep1.Visible = false;

            this.miFAQ.BackColor = System.Drawing.Color.Transparent;
            this.miFAQ.Font = new System.Drawing.Font("Microsoft Sans Serif", 9f);
            this.miFAQ.ForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miFAQ.HoverForeColor = System.Drawing.Color.FromArgb(123, 77, 188);
            this.miFAQ.HoverImage = null;
            this.miFAQ.Name = "miFAQ";
            this.miFAQ.NormalForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miFAQ.NormalImage = null;
            this.miFAQ.Padding = new System.Windows.Forms.Padding(6, 8, 0, 8);
            this.miFAQ.Size = new System.Drawing.Size(179, 36);
            this.miFAQ.Text = "50";
            this.miFAQ.Visible = false;

            this.miHelp.BackColor = System.Drawing.Color.Transparent;
            this.miHelp.Font = new System.Drawing.Font("Segoe UI", 9f);
            this.miHelp.ForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miHelp.HoverForeColor = System.Drawing.Color.FromArgb(123, 77, 188);
            this.miHelp.HoverImage = null;
            this.miHelp.Name = "miHelp";
            this.miHelp.NormalForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miHelp.NormalImage = null;
            this.miHelp.Padding = new System.Windows.Forms.Padding(6, 8, 0, 8);
            this.miHelp.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.miSupport,
            this.miFeedback});
            this.miHelp.Size = new System.Drawing.Size(179, 36);
            this.miHelp.Text = "51";

            this.miSupport.BackColor = System.Drawing.Color.Transparent;  
            this.miSupport.Font = new System.Drawing.Font("Segoe UI", 9f);
            this.miSupport.ForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miSupport.HoverForeColor = System.Drawing.Color.FromArgb(123, 77, 188);
            this.miSupport.HoverImage = null;
            this.miSupport.Name = "miSupport";
            this.miSupport.NormalForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miSupport.NormalImage = null;
            this.miSupport.Padding = new System.Windows.Forms.Padding(6, 8, 0, 8);
            this.miSupport.Size = new System.Drawing.Size(134, 36);
            this.miSupport.Text = "52";

            this.miFeedback.BackColor = System.Drawing.Color.Transparent;
            this.miFeedback.Font = new System.Drawing.Font("Segoe UI", 9f);
            this.miFeedback.ForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miFeedback.HoverForeColor = System.Drawing.Color.FromArgb(123, 77, 188);
            this.miFeedback.HoverImage = null;
            this.miFeedback.Name = "miFeedback";
            this.miFeedback.NormalForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miFeedback.NormalImage = null;
            this.miFeedback.Padding = new System.Windows.Forms.Padding(6, 8, 0, 8);
            this.miFeedback.Size = new System.Drawing.Size(134, 36);
            this.miFeedback.Text = "35";

            this.miSep2.BackColor = System.Drawing.Color.FromArgb(56, 53, 54);
            this.miSep2.ForeColor = System.Drawing.Color.FromArgb(56, 53, 54);
            this.miSep2.Name = "miSep";
            this.miSep2.Size = new System.Drawing.Size(170, 6);
            this.miSep2.Visible = false;

            this.miRegister.BackColor = System.Drawing.Color.Transparent;
            this.miRegister.Font = new System.Drawing.Font("Microsoft Sans Serif", 9f);
            this.miRegister.ForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miRegister.HoverForeColor = System.Drawing.Color.FromArgb(123, 77, 188);
            this.miRegister.HoverImage = null;
            this.miRegister.Name = "miRegister";
            this.miRegister.NormalForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miRegister.NormalImage = null;
            this.miRegister.Padding = new System.Windows.Forms.Padding(6, 8, 0, 8);
            this.miRegister.Size = new System.Drawing.Size(179, 36);
            this.miRegister.Text = "48";

            this.miUpdate.BackColor = System.Drawing.Color.Transparent;
            this.miUpdate.Font = new System.Drawing.Font("Segoe UI", 9f);
            this.miUpdate.ForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miUpdate.HoverForeColor = System.Drawing.Color.FromArgb(123, 77, 188);
            this.miUpdate.HoverImage = null;
            this.miUpdate.Name = "miUpdate";
            this.miUpdate.NormalForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miUpdate.NormalImage = null;
            this.miUpdate.Padding = new System.Windows.Forms.Padding(6, 8, 0, 8);
            this.miUpdate.Size = new System.Drawing.Size(179, 36);
            this.miUpdate.Text = "55";

            this.miSep3.BackColor = System.Drawing.Color.FromArgb(56, 53, 54);
            this.miSep3.ForeColor = System.Drawing.Color.FromArgb(56, 53, 54);
            this.miSep3.Name = "miSep";
            this.miSep3.Size = new System.Drawing.Size(170, 6);
            this.miSep3.Visible = false;

            this.miAbout.BackColor = System.Drawing.Color.Transparent;
            this.miAbout.Font = new System.Drawing.Font("Segoe UI", 9f);
            this.miAbout.ForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miAbout.HoverForeColor = System.Drawing.Color.FromArgb(123, 77, 188);
            this.miAbout.HoverImage = null;
            this.miAbout.Name = "miAbout";
            this.miAbout.NormalForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miAbout.NormalImage = null;
            this.miAbout.Padding = new System.Windows.Forms.Padding(6, 8, 0, 8);
            this.miAbout.Size = new System.Drawing.Size(179, 36);
            this.miAbout.Text = "36";

            this.miShare.BackColor = System.Drawing.Color.Transparent;
            this.miShare.Font = new System.Drawing.Font("Segoe UI", 9f);
            this.miShare.ForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miShare.HoverForeColor = System.Drawing.Color.FromArgb(123, 77, 188);
            this.miShare.HoverImage = null;
            this.miShare.Name = "miShare";
            this.miShare.NormalForeColor = System.Drawing.Color.FromArgb(177, 177, 177);
            this.miShare.NormalImage = null;
            this.miShare.Padding = new System.Windows.Forms.Padding(6, 8, 0, 8);
            this.miShare.Size = new System.Drawing.Size(179, 36);
            this.miShare.Text = "61";

            this.ConvertStatusBar.Location = new System.Drawing.Point(245, 2);
            this.ConvertStatusBar.Name = "ConvertStatusBar";
            this.ConvertStatusBar.Size = new System.Drawing.Size(118, 35);
            this.ConvertStatusBar.TabIndex = 0;

            this.DownloadStatusBar.Location = new System.Drawing.Point(487, 16);
            this.DownloadStatusBar.Name = "DownloadStatusBar";
            this.DownloadStatusBar.Size = new System.Drawing.Size(37, 13);
            this.DownloadStatusBar.TabIndex = 1;
            
            this.pnlContent.BackColor = System.Drawing.Color.Transparent;
            this.pnlContent.Location = new System.Drawing.Point(38, 128);
            this.pnlContent.Name = "panel_content";
            this.pnlContent.Size = new System.Drawing.Size(1012, 372);
            this.pnlContent.TabIndex = 11;

            this.pnlStatus.BackColor = System.Drawing.Color.Transparent;
            this.pnlStatus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.pnlStatus.Controls.Add(this.DownloadStatusBar);
            this.pnlStatus.Controls.Add(this.ConvertStatusBar);
            this.pnlStatus.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlStatus.Font = new System.Drawing.Font("Segoe UI", 9f);
            this.pnlStatus.ForeColor = System.Drawing.Color.Transparent;
            this.pnlStatus.Location = new System.Drawing.Point(0, 647);
            this.pnlStatus.Margin = new System.Windows.Forms.Padding(0);
            this.pnlStatus.Name = "pnlStatus";
            this.pnlStatus.Padding = new System.Windows.Forms.Padding(0, 1, 0, 0);
            this.pnlStatus.Size = new System.Drawing.Size(1085, 38);
            this.pnlStatus.TabIndex = 12;

            this.tab_convert.BackColor = Color.Transparent;
            this.tab_convert.ImageNormal = null;
            this.tab_convert.ImageHover = null;
            this.tab_convert.ImageSelected = null;
            this.tab_convert.ImageSize = new System.Drawing.Size(38, 38);
            this.tab_convert.IsSelected = false;
            this.tab_convert.Location = new Point(300,0);
            this.tab_convert.Name = "tab_convert";
            this.tab_convert.rectangleScaled = 20;
            this.tab_convert.Size = new System.Drawing.Size(115, 105);
            this.tab_convert.SuspendTeSelected = false;
            this.tab_convert.TabIndex = 13;
            this.tab_convert.Title = "3";

            this.tab_download.BackColor = Color.Transparent;
            this.tab_download.ImageNormal = null;
            this.tab_download.ImageHover = null;
            this.tab_download.ImageSelected = null;
            this.tab_download.ImageSize = new System.Drawing.Size(38, 38);
            this.tab_download.IsSelected = false;
            this.tab_download.Location = new Point(425, 0);
            this.tab_download.Name = "tab_download";
            this.tab_download.rectangleScaled = 20;
            this.tab_download.Size = new System.Drawing.Size(115, 105);
            this.tab_download.SuspendTeSelected = false;
            this.tab_download.TabIndex = 14;
            this.tab_download.Title = "4";

            this.tab_CreateVideo.BackColor = Color.Transparent;
            this.tab_CreateVideo.ForeColor = System.Drawing.SystemColors.ControlText;
            this.tab_CreateVideo.ImageNormal = null;
            this.tab_CreateVideo.ImageHover = null;
            this.tab_CreateVideo.ImageSelected = null;
            this.tab_CreateVideo.ImageSize = new System.Drawing.Size(38, 38);
            this.tab_CreateVideo.IsSelected = false;
            this.tab_CreateVideo.Location = new Point(550, 0);
            this.tab_CreateVideo.Name = "tab_CreateVideo";
            this.tab_CreateVideo.rectangleScaled = 20;
            this.tab_CreateVideo.Size = new System.Drawing.Size(115, 105);
            this.tab_CreateVideo.SuspendTeSelected = false;
            this.tab_CreateVideo.TabIndex = 15;
            this.tab_CreateVideo.Title = "6";

            this.tab_toolbox.BackColor = Color.Transparent;
            this.tab_toolbox.ImageNormal = null;
            this.tab_toolbox.ImageHover = null;
            this.tab_toolbox.ImageSelected = null;
            this.tab_toolbox.ImageSize = new System.Drawing.Size(38, 38);
            this.tab_toolbox.IsSelected = false;
            this.tab_toolbox.Location = new Point(675, 0);
            this.tab_toolbox.Name = "tab_toolbox";
            this.tab_toolbox.rectangleScaled = 20;
            this.tab_toolbox.Size = new System.Drawing.Size(115, 105);
            this.tab_toolbox.SuspendTeSelected = false;
            this.tab_toolbox.TabIndex = 16;
            this.tab_toolbox.Title = "7";

            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(1085, 685);

            this.Controls.Add(this.tab_toolbox);
            this.Controls.Add(this.tab_CreateVideo);
            this.Controls.Add(this.tab_download);
            this.Controls.Add(this.tab_convert);

            this.Controls.Add(this.pnlStatus);
            this.Controls.Add(this.pnlContent);

            this.MaximizeBox = false;
            this.Name = "FormMain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "FormMain";

            this.pnlStatus.ResumeLayout(false);
            this.MenuMain.ResumeLayout(false);
            
            this.ResumeLayout(false);
        }

#endregion

        /// <summary>
        /// Only tab_convert gets images: the normal image fills the first two arguments and the
        /// select image the third.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetTabImages()
        {
            // TopToolBar Buttons
            tab_convert.SetImages(VideoConverter.Properties.Resource_VCBottomButton.VCBottomButton_normal, 
                                  VideoConverter.Properties.Resource_VCBottomButton.VCBottomButton_normal, 
                                  VideoConverter.Properties.Resource_VCBottomButton.VCBottomButton_select);

            // The theme colours replace the Transparent back colour that InitializeComponent gave
            // pnlStatus.
            this.BackColor = CommonUtility.Colors.VCMainBgColor;
            pnlStatus.BackColor = CommonUtility.Colors.VCBottomNormalBgColor;

            // A custom renderer and font are applied after InitializeComponent, so they override
            // the menu's designer settings.
            MenuMain.Renderer = new MainToolstripRender();
            MenuMain.Font = CommonUtility.Fonts.Font12;
        }

        #region Properties

        /// <summary>
        /// Apply UI text using language resource
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UpdateMenu()
        {
            // Each lookup is keyed by the item's Name property, not its field name, so miSettings
            // is looked up under "miGoPro". The second argument is the same text that
            // InitializeComponent puts on the item, so renaming an item changes which entry is
            // read.
            this.miSettings.Text = LangHelper.GetLang(this.miSettings.Name, "49");

            this.miLang.Text = LangHelper.GetLang(this.miLang.Name, "38");

            this.miFAQ.Text = LangHelper.GetLang(this.miFAQ.Name, "50");

            this.miHelp.Text = LangHelper.GetLang(this.miHelp.Name, "51");

            this.miSupport.Text = LangHelper.GetLang(this.miSupport.Name, "52");

            this.miFeedback.Text = LangHelper.GetLang(this.miFeedback.Name, "35");

            this.miRegister.Text = LangHelper.GetLang(this.miRegister.Name, "48");

            this.miUpdate.Text = LangHelper.GetLang(this.miUpdate.Name, "55");

            this.miAbout.Text = LangHelper.GetLang(this.miAbout.Name, "36");

            this.miShare.Text = LangHelper.GetLang(this.miShare.Name, "61");

            // Only tab_convert's title is translated, and it is looked up under the form's Name
            // rather than the tile's.
            this.tab_convert.Title = LangHelper.GetLang(this.Name, "3");

            // Runs the layout again after the texts change. UpdateMenu is called only from OnLoad,
            // and not in design mode.
            this.ModifyControlLayout();
        }

#endregion

#region Overridden Methods

        /// <summary>
        /// Arrange content panel and tab buttons to the current form size
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ModifyControlLayout()
        {
            // Layout is suspended so that the content bounds and the four tile heights are applied
            // in one pass.
            this.SuspendLayout();

            // Content spans the full client width, from HEADER_HEIGHT below the top down to the
            // top of pnlStatus. At the designer client height of 685, pnlStatus is docked at 685 -
            // 38 = 647, so the content is 647 - HEADER_HEIGHT pixels high.
            this.pnlContent.Bounds = Rectangle.FromLTRB(this.ClientRectangle.Left,
                this.ClientRectangle.Top + FormSkinFrame.HEADER_HEIGHT,
                this.ClientRectangle.Right,
                this.pnlStatus.Top);
            // Reapplies the same one-pixel top padding that InitializeComponent set.
            this.pnlStatus.Padding = new System.Windows.Forms.Padding(0, 1, 0, 0);

            // Tiles start at y = 0 and are one pixel shorter than the header band, so they end
            // just above pnlContent's top edge.
            this.tab_convert.Height = FormSkinFrame.HEADER_HEIGHT - 1;
            this.tab_download.Height = FormSkinFrame.HEADER_HEIGHT - 1;
            this.tab_CreateVideo.Height = FormSkinFrame.HEADER_HEIGHT - 1;
            this.tab_toolbox.Height = FormSkinFrame.HEADER_HEIGHT - 1;

            this.ResumeLayout();
        }

        #endregion
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnLoad(EventArgs e)
        {
            // InitMenu must fill m_controlPages before the loop below tells each page the form has
            // loaded, and tab clicks are hooked only after the pages exist.
            base.OnLoad(e);

            this.CenterToScreen();

            InitMenu();

            InitTabEvents();

            foreach (var itemset in m_controlPages)
            {
                ((MainPage)itemset.Value.Ctrl).OnFormLoad();
            }
            
            // Subscribed here, so resizes before this point do not rerun ModifyControlLayout;
            // UpdateMenu below runs it once explicitly.
            this.SizeChanged += new EventHandler(FormMain_SizeChanged);

            // In the designer, translation and the layout pass are skipped, and the placeholder
            // texts from InitializeComponent stay.
            if (!this.DesignMode)
                this.UpdateMenu();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            // A second copy reads this handle (CheckSingleInstance) and hands its arguments here.
            AppSettings.SaveMainWindowHandle(this.Handle.ToInt32());

            // Pages get OnFormShown after the window handle has been saved.
            foreach (var itemset in m_controlPages)
            {
                ((MainPage)itemset.Value.Ctrl).OnFormShown();
            }

            // RegisterHotkey reports through the ref flag; when the flag is true, the prize check
            // runs here, before the one in the condition below.
            bool f_hotkeyResult = false;
            RegisterHotkey(ref f_hotkeyResult, false);

            if (f_hotkeyResult)
                PrizeWinner.PrizeCheck.CheckPrizeWinner();

            // The condition calls CheckPrizeWinner itself. The license, auto-update and
            // license-block checks run only when it returns false, and never in the designer.
            if (!this.DesignMode && !PrizeWinner.PrizeCheck.CheckPrizeWinner())
            {
                CheckLicense(true);
                AutoUpdate.CheckUpdateNew();
                CommonUtility.LicenseMgr.AutoLicenseBlock.CheckLicenseBlockNew();
            }

            BringToFront();
        }

        /// <summary>
        /// Form Closed Function (Like C++ Destructor)
        /// </summary>
        /// <param name="e">event parameter</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnClosed(EventArgs e)
        {
            // Pages are told only after the base has raised Closed.
            base.OnClosed(e);

            foreach (var itemset in m_controlPages)
            {
                ((MainPage)itemset.Value.Ctrl).OnFormClosed();
            }
        }

        /// <summary>
        /// Ask for exit confirmation or hide the form to the tray
        /// </summary>
        /// <param name="e">Form exiting event parameter </param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnClosing(CancelEventArgs e)
        {
            // base.OnClosing runs first, so Closing subscribers see the event before this method
            // decides whether to cancel.
            base.OnClosing(e);

            // With DirectExiting set, both the confirmation dialog and the hide-to-tray path are
            // skipped, and the pages are notified at once.
            if (!DirectExiting)
            {
                if (AppSettings.ConfirmOnClose)
                {
                    using (FormClose formClose = new FormClose())
                    {
                        // Any result other than OK cancels the close, and the pages are not
                        // notified.
                        if (formClose.ShowDialog(this) != System.Windows.Forms.DialogResult.OK)
                        {
                            e.Cancel = true;
                            return;
                        }
                    }
                }

                // With tray closing on, the close is cancelled and the form only hides; clicking
                // the tray icon calls ShowForm to bring it back.
                if (AppSettings.CloseToTray)
                {
                    e.Cancel = true;
                    this.Hide();
                    return;
                }
            }

            // Reached only when none of the branches above cancelled the close.
            foreach (var itemset in m_controlPages)
            {
                ((MainPage)itemset.Value.Ctrl).OnFormClosing();
            }
        }

#region Background Main Page
        /// <summary>
        /// Create involved Tab Pages
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InitMenu()
        {
            // Only the Convert page is registered. Its entry joins the page, the tile that selects
            // it and the status bar shown with it.
            converterPage = new ConverterPage();

            // Init Tabpage And Data
            MainPageTabControl f_tile = new MainPageTabControl();
            f_tile.Tile = tab_convert;
            f_tile.Ctrl = converterPage;
            f_tile.StatusBar = this.ConvertStatusBar;

            m_controlPages.Add(MainPageIndex.Convert, f_tile);

            foreach (var itemset in m_controlPages)
            {
                // Each page and status bar starts hidden, so the ShowTabPage call below alone
                // decides what is visible.
                itemset.Value.Ctrl.Visible = false;
                itemset.Value.StatusBar.Visible = false;
                // Bounds are set before Dock = Fill; once docked, the page follows pnlContent's
                // size.
                itemset.Value.Ctrl.Bounds = pnlContent.ClientRectangle;
                itemset.Value.Ctrl.Dock = DockStyle.Fill;
                // The status bar sits at (0, 1), four fifths of pnlStatus's width and 2 pixels
                // shorter than it. If the client area matches the designer's 1085 by 38, then 1085
                // * 4 = 4340 and 4340 / 5 = 868, giving 868 by 36.
                itemset.Value.StatusBar.Location = new Point(0, 1);
                itemset.Value.StatusBar.Size = new System.Drawing.Size(
                    (int)Math.Round(pnlStatus.ClientSize.Width * 4 / 5d), pnlStatus.ClientSize.Height - 2);
                pnlContent.Controls.Add(itemset.Value.Ctrl);
            }

            // Convert is the page shown first.
            ShowTabPage(MainPageIndex.Convert);
        }

        /// <summary>
        /// Switch Main Page(Tab Page)
        /// </summary>
        /// <param name="pageIndexToShow">target page index to show</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ShowTabPage(MainPageIndex pageIndexToShow)
        {
            MainPageTabControl f_targetTilePage = null;

            // Every entry except the target is deselected and hidden; the cast needs each Tile to
            // be a SelecTabControl. Another entry's status bar stays visible only if it is the
            // same control as the target's and the target came earlier in the loop; the target's
            // own bar is made visible at the end anyway.
            foreach (var itemset in m_controlPages)
            {
                if (itemset.Key == pageIndexToShow)
                {
                    f_targetTilePage = itemset.Value;
                    continue;
                }

                ((SelecTabControl)itemset.Value.Tile).IsSelected = false;
                itemset.Value.Ctrl.Visible = false;
                itemset.Value.StatusBar.Visible = f_targetTilePage != null
                    && itemset.Value.StatusBar == f_targetTilePage.StatusBar;
            }

            // An index with no entry leaves every page hidden and every tile unselected, and the
            // method returns here.
            if (f_targetTilePage == null)
                return;

            ((SelecTabControl)f_targetTilePage.Tile).IsSelected = true;
            f_targetTilePage.Ctrl.Visible = true;
            f_targetTilePage.StatusBar.Visible = true;
        }

        /// <summary>
        /// Hook the click event of every tab button
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InitTabEvents()
        {
            // All four tiles share Tab_Click, which tells them apart by reference; only OnLoad
            // calls this method.
            TileButton[] tiles = new TileButton[] { tab_convert, tab_download, tab_CreateVideo, tab_toolbox };

            foreach (TileButton f_tile in tiles)
            {
                f_tile.Click += new EventHandler(Tab_Click);
            }
        }

        /// <summary>
        /// Show the page that belongs to the clicked tab button
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Tab_Click(object a, EventArgs e)
        {
            // A sender that is not a TileButton becomes null and matches no branch, so nothing
            // changes.
            TileButton f_tile = a as TileButton;

            // Each tile maps to the MainPageIndex at the same position, for example tab_download
            // to download (1). ShowTabPage then handles any index that has no registered page.
            if (f_tile == tab_convert)
                ShowTabPage(MainPageIndex.Convert);
            else if (f_tile == tab_download)
                ShowTabPage(MainPageIndex.download);
            else if (f_tile == tab_CreateVideo)
                ShowTabPage(MainPageIndex.CreateVideo);
            else if (f_tile == tab_toolbox)
                ShowTabPage(MainPageIndex.Toolbox);
        }

        /// <summary>
        /// Keeps pnlContent and the tile heights in step with the form after each resize; this
        /// handler is hooked in OnLoad.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void FormMain_SizeChanged(object a, EventArgs e)
        {
            ModifyControlLayout();
        }

        /// <summary>
        /// FormsExtension panel has menubutton. Show The menu when menubutton is clicked
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnMenuButtonClicked()
        {
            // The menu opens at the button's left edge, 2 pixels below its bottom, in coordinates
            // relative to the form.
            var buttonRect = this.GetMenuButtonRect();

            this.MenuMain.Show(this, buttonRect.Left, buttonRect.Bottom + 2);
        }

        /// <summary>
        /// Show feedback
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnAppsButtonClicked()
        {
            // Reuses the feedback menu handler; it reads neither argument, so null is accepted.
            this.miFeedback_Click(null, null);
        }
        
        /// <summary>
        /// Open purchase web site
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnStoreButtonClicked()
        {
            // Opening the purchase page runs on a Task, so the click handler returns without
            // waiting for it.
            Task.Factory.StartNew(
                new Action(delegate()
                {
                    FileManager.OpenWebUrl(Urls.Purchase);
                })
            );
        }
                    
        /// <summary>
        /// Open registration
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnAccountButtonClicked()
        {
            // Reuses the register menu handler with null arguments, which it does not read.
            this.miRegister_Click(null, null);
        }
#endregion

#region File menu function
        /// <summary>
        /// Feedback information
        /// </summary>
        /// <param name="a">TrayUI Context menu Feedback</param>
        /// <param name="e">event parameter</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void miFeedback_Click(object a, EventArgs e)
        {
            // AutoDisableMask is switched off for the duration of the feedback call and back on
            // after it returns.
            this.AutoDisableMask = false;
            this.ShowFeedback();
            this.AutoDisableMask = true;
        }

#endregion

#region Language Menu function

        /// <summary>
        /// Set user language using contextmenu
        /// </summary>
        /// <param name="a">default sender object</param>
        /// <param name="e">default event parameter</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void miLang_Click(object a, EventArgs e)
        {
            // Same AutoDisableMask bracket, here around a modal language dialog that is disposed
            // once it closes.
            this.AutoDisableMask = false;
            using (FormLanguage form = new FormLanguage())
            {
                form.ShowDialog(this);
            }
            this.AutoDisableMask = true;
        }

#endregion

#region Help Menu function
        
        /// <summary>
        /// Share application
        /// </summary>
        /// <param name="a">TrayUI Context menu Share</param>
        /// <param name="e">Event Parameter</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void miShare_Click(object a, EventArgs e)
        {
            // Same bracket around the modal share dialog.
            this.AutoDisableMask = false;
            using (FormShare form = new FormShare())
            {
                form.ShowDialog(this);
            }
            this.AutoDisableMask = true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void miSupport_Click(object a, EventArgs e)
        {
            // Opens the support page on the calling thread, unlike OnStoreButtonClicked, and
            // leaves AutoDisableMask untouched.
            FileManager.OpenWebUrl(Urls.Support);
        }

#endregion

#region About menu function

        /// <summary>
        /// Open appInfo form
        /// </summary>
        /// <param name="a">About menu item</param>
        /// <param name="e">Event parameter for user interface event</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void miAbout_Click(object a, EventArgs e)
        {
            // Same AutoDisableMask bracket around the modal about dialog.
            AutoDisableMask = false;
            using (FormAbout f_about = new FormAbout())
            {
                f_about.ShowDialog(this);
            }
            AutoDisableMask = true;
        }

#endregion

#region Settings menu function
        /// <summary>
        /// Open settings form
        /// </summary>
        /// <param name="a">Settings menu item</param>
        /// <param name="e">Event parameter for user interface event</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void miSettings_Click(object a, EventArgs e)
        {
            // Same AutoDisableMask bracket around the modal settings dialog.
            this.AutoDisableMask = false;
            using (FormSetting f_setting = new FormSetting())
            {
                f_setting.ShowDialog(this);
            }
            this.AutoDisableMask = true;
        }
#endregion

#region Register menu function

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void miRegister_Click(object a, EventArgs e) 
        {
            // Unlike the other dialogs, this one leaves AutoDisableMask unchanged; the try/finally
            // disposes the dialog even if ShowDialog throws.
            var instance = new FormTrialReminder();

            try
            {
                instance.ShowDialog(this);
            }
            finally
            {
                if (instance != null)
                {
                    ((IDisposable)instance).Dispose();
                }
            }  
        }
#endregion

#region Update menu function

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void miUpdate_Click(object a, EventArgs e)
        {
            // The flag is cleared before the check, so this check runs with isAutoUpdate false;
            // OnShown calls CheckUpdateNew without setting it.
            AutoUpdate.isAutoUpdate = false;
            AutoUpdate.CheckUpdateNew();
        }
#endregion

#region Event handle
        /// <summary>
        /// Force Exit Application (external)
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void ExitApp()
        {
            // Goes through Instance, so a call made before the form exists creates the form first.
            FormMain.Instance.DirectExit();
        }

        /// <summary>
        /// Show FormMain Instance
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void ShowForm()
        {
            // All work runs in the delegate handed to SafeInvokeCallback, against the shared
            // instance; a minimized window is set back to Normal before BringToFront.
            ControlExtensions.SafeInvokeCallback(FormMain.Instance, delegate()
            {
                FormMain.Instance.Show();
                if (FormMain.Instance.WindowState == FormWindowState.Minimized)
                {
                    FormMain.Instance.WindowState = FormWindowState.Normal;
                }
                FormMain.Instance.BringToFront();
                FormMain.Instance.UpdateRegion();
            });
        }

        /// <summary>
        /// Hide FormMain Instance (external)
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void HideForm()
        {
            ControlExtensions.SafeInvokeCallback(FormMain.Instance, delegate()
            {
                FormMain.Instance.ShowDisableMask(false, null);
                FormMain.Instance.Hide();
            });            
        }
#endregion

#region Background method
        /// <summary>
        /// Run the task chosen for the end of the conversion
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void ConvertFinishTask()
        {
            // Maps the stored setting: 1 gives Shutdown, 2 Lock, 3 Sleep and 4 Quit. Any other
            // value, 0 included, stays None, and nothing is shown. For example, a setting of 3
            // yields Sleep and opens the countdown dialog for it.
            AppSettings.FinishTask finishTask = AppSettings.FinishTask.None;

            if (AppSettings.ConvertFinishTask == 1)
                finishTask = AppSettings.FinishTask.Shutdown;
            else if (AppSettings.ConvertFinishTask == 3)
                finishTask = AppSettings.FinishTask.Sleep;
            else if (AppSettings.ConvertFinishTask == 2)
                finishTask = AppSettings.FinishTask.Lock;
            else if (AppSettings.ConvertFinishTask == 4)
                finishTask = AppSettings.FinishTask.Quit;

            if (finishTask != AppSettings.FinishTask.None)
            {
                // ShowDialog blocks this call until the countdown closes.
                new FormScheduleTaskCountDown(finishTask).ShowDialog();
                // Under Mono, ShowDialog keeps this window disabled until the countdown has closed, and
                // a disabled window ignores Close, so the ExitApp of the countdown's OnClosed did not
                // close it. Closing it here, back in Application.Run's own loop, ends that loop too.
                if (Instance.DirectExiting)
                    Instance.DirectExit();
            }
        }
        #endregion

        /// <summary>
        /// Ties one page to the tile that selects it and the status bar shown with it. ShowTabPage
        /// casts Tile to SelecTabControl, which throws InvalidCastException unless TileButton
        /// derives from it.
        /// </summary>
        private class MainPageTabControl
        {
            public MainPage Ctrl { get; set; }

            /// <summary>
            /// Typed as Control; ShowTabPage compares these by reference, so several pages can
            /// share one bar.
            /// </summary>
            public Control StatusBar { get; set; }

            public TileButton Tile { get; set; }
        }

        /// <summary>
        /// Values follow the left-to-right order of the tiles, and Tab_Click maps each tile to the
        /// member at its position.
        /// </summary>
        public enum MainPageIndex
        {
            Convert = 0,
            download = 1,
            CreateVideo = 2,
            Toolbox = 3
        }
    }
}
