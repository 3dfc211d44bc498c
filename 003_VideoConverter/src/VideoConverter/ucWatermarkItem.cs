/*
 * Shows one watermark as an editable row: a check box bound to its enabled flag, a text box
 * holding its text or image path, and a button that opens a font dialog for text watermarks or a
 * file picker for image watermarks. Every setter that edits the watermark raises WatermarkChanged
 * and then pushes the enabled flag back into the check box. The child controls are built in
 * OnCreateControl, not in the constructor, so the check box and text box exist only once the
 * control has been created. Rows that share a FlowLayoutPanel parent share one selection:
 * selecting a row deselects all its siblings.
 */
namespace VideoConverter
{
    using CommonUtility;
    using Framework.Extension;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Linq;
    using System.Linq.Expressions;
    using System.Windows.Forms;
    using VideoConverter.Controls;
    using VideoConverter.Properties;

    /// <summary>
    /// Implements INotifyPropertyChanged so that data bindings, including its own border-colour
    /// binding, follow Selected and Checked.
    /// </summary>
    internal class ucWatermarkItem : UserControl, INotifyPropertyChanged, IModalPanelBase
    {
        /// <summary>
        /// Tooltip lookup keys for LangHelper.GetLang, each paired with the fallback text that
        /// follows it.
        /// </summary>
        private const string FontTipKey = "WatermarkItem.ChangeFont";
        private const string FontTipDefault = "Change font";
        private const string ImageTipKey = "WatermarkItem.BrowseImage";
        private const string ImageTipDefault = "Browse image";

        private readonly IContainer components;
        private readonly ToolTip toolTip;
        private ucCheckBox chkEnabled;
        private bool isSelected;
        private bool isActive;
        private bool isChecked;
        private TextBoxEx txtDisplayText;
        private bool isMouseOver;
        /// <summary>
        /// Size copied into Watermark.ReferenceSize when a font is chosen, and used there as the
        /// video size that a new text rectangle is scaled against.
        /// </summary>
        private Size referenceSize;
        private Watermark watermark;

        public event EventHandler Activated;

        public event EventHandler WatermarkChanged;

        public event PropertyChangedEventHandler PropertyChanged;

        public bool Checked
        {
            get =>
                this.isChecked;
            set
            {
                // PropertyChanged is raised only on a real change, so setting the same value twice
                // notifies nobody.
                if (this.isChecked != value)
                {
                    this.isChecked = value;
                    this.RaisePropertyChanged<bool>(() => this.Checked);
                }
            }
        }

        protected override System.Windows.Forms.CreateParams CreateParams
        {
            get
            {
                // Extra window style bits are ORed into the base parameters, so the base styles
                // are kept.
                System.Windows.Forms.CreateParams createParams = base.CreateParams;
                createParams.Style |= 0x6000000;
                return createParams;
            }
        }

        /// <summary>
        /// The width and height are 200 by 25; the constructor copies this height into Height.
        /// </summary>
        protected override Size DefaultSize =>
            new Size(200, 0x19);

        public bool IsEditing =>
            (this.Watermark.Type == Watermark.WatermarkType.Text) && this.txtDisplayText.Focused;

        public bool IsActive
        {
            get =>
                this.isActive;
            set
            {
                // There is no change check here, unlike Selected, so every assignment of true
                // raises Activated again, even on a row that is already active.
                this.isActive = value;
                if (this.IsActive)
                {
                    EventHandler activated = this.Activated;
                    if (activated != null)
                    {
                        activated(this, EventArgs.Empty);
                    }
                }
            }
        }

        internal bool IsMouseOver
        {
            get =>
                this.isMouseOver;
            set
            {
                // Set only through PerformMouseEnter and PerformMouseLeave, not by this control's
                // own mouse events.
                this.isMouseOver = value;
            }
        }

        public Size ReferenceSize
        {
            get =>
                this.referenceSize;
            set
            {
                this.referenceSize = value;
            }
        }

        public bool Selected
        {
            get =>
                this.isSelected;
            set
            {
                if (this.isSelected != value)
                {
                    this.isSelected = value;
                    // The border binding made in OnCreateControl listens for this notification to
                    // recolour the row.
                    this.RaisePropertyChanged<bool>(() => this.Selected);
                }
            }
        }

        protected override bool ShowFocusCues =>
            true;

        public Watermark Watermark
        {
            get =>
                this.watermark;
            set
            {
                // Every Watermark* property below reads and writes through this object.
                this.watermark = value;
            }
        }

        public object LayoutData =>
            this.Watermark;

        /// <summary>Opens the row for typing: it is selected and its text box takes the focus.</summary>
        public void SetModalVisible(bool visible)
        {
            // A false argument does nothing, so a row stays selected when hidden.
            if (visible)
            {
                this.SelectItem(true);
            }
        }

        public bool WatermarkEnabled
        {
            get =>
                this.Watermark.Enabled;
            set
            {
                // This property is the source of a two-way binding with chkEnabled, so a click on
                // the check box lands here.
                this.Watermark.Enabled = value;
                this.OnWatermarkChanged();
            }
        }

        public float WatermarkHeight
        {
            get =>
                this.Watermark.Rectangle.Height;
            set
            {
                // RectangleF is a struct returned by value, so it cannot be edited in place; each
                // of these four setters builds a new rectangle that keeps the other three
                // components unchanged.
                this.Watermark.Rectangle = new RectangleF(this.Watermark.Rectangle.Location, new SizeF(this.Watermark.Rectangle.Width, value));
                this.OnWatermarkChanged();
            }
        }

        public Color TextColor
        {
            get =>
                this.Watermark.TextColor;
            set
            {
                this.Watermark.TextColor = value;
                this.OnWatermarkChanged();
            }
        }

        public Font TextFont
        {
            get =>
                this.Watermark.TextFont;
            set
            {
                this.Watermark.TextFont = value;
                this.OnWatermarkChanged();
            }
        }

        public int Transparency
        {
            get =>
                this.Watermark.Transparency;
            // There is no range check here; the value goes straight to the watermark before
            // listeners are told.
            set
            {
                this.Watermark.Transparency = value;
                this.OnWatermarkChanged();
            }
        }

        public float WatermarkWidth
        {
            get =>
                this.Watermark.Rectangle.Width;
            set
            {
                this.Watermark.Rectangle = new RectangleF(this.Watermark.Rectangle.Location, new SizeF(value, this.Watermark.Rectangle.Height));
                this.OnWatermarkChanged();
            }
        }

        public float WatermarkX
        {
            get =>
                this.Watermark.Rectangle.X;
            set
            {
                this.Watermark.Rectangle = new RectangleF(new PointF(value, this.Watermark.Rectangle.Y), this.Watermark.Rectangle.Size);
                this.OnWatermarkChanged();
            }
        }

        public float WatermarkY
        {
            get =>
                this.Watermark.Rectangle.Y;
            set
            {
                this.Watermark.Rectangle = new RectangleF(new PointF(this.Watermark.Rectangle.X, value), this.Watermark.Rectangle.Size);
                this.OnWatermarkChanged();
            }
        }

        public ucWatermarkItem(Watermark watermark)
        {
            // Only fields and styles are set here; child controls wait for OnCreateControl.
            this.SuspendLayout();
            if (watermark == null)
            {
                throw new ArgumentNullException("watermark");
            }
            this.Watermark = watermark;
            // The container owns the tooltip, so Dispose releases the tooltip along with it.
            this.components = new Container();
            this.toolTip = new ToolTip(this.components) {
                ShowAlways = true
            };
            this.AutoSize = false;
            this.Font = Fonts.Font12;
            this.ResizeRedraw = true;
            this.DoubleBuffered = true;
            this.SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.Selectable, true);
            this.SetStyle(ControlStyles.Opaque, false);
            Padding empty = Padding.Empty;
            this.Padding = empty;
            this.Margin = empty;
            this.BackColor = Color.FromArgb(0x2f, 0x2b, 0x2c);
            this.ForeColor = Color.FromArgb(0x30, 0x38, 0x42);
            this.Height = this.DefaultSize.Height;
            // A mouse press on the row selects it without moving focus into the text box.
            this.MouseDown += new MouseEventHandler(OnItemMouseDown);
            this.ResumeLayout(false);
        }

        private static void OnItemMouseDown(object sender, MouseEventArgs args)
        {
            // The handler is static and finds its row through sender; any other sender is ignored.
            ucWatermarkItem item = sender as ucWatermarkItem;
            if (item != null)
            {
                item.SelectItem(false);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.Name = "ucActionListItem";
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Lets outside code forward mouse events to this row. Because base.OnMouseDown raises
        /// MouseDown, a forwarded press also selects the row through OnItemMouseDown.
        /// </summary>
        internal void PerformMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
        }

        internal void PerformMouseEnter(EventArgs e)
        {
            // The hover flag is set before the Enter event is raised, so handlers already see the
            // new state.
            this.IsMouseOver = true;
            base.OnMouseEnter(e);
        }

        internal void PerformMouseLeave(EventArgs e)
        {
            this.IsMouseOver = false;
            base.OnMouseLeave(e);
        }

        internal void PerformMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
        }

        protected override void OnCreateControl()
        {
            this.SuspendLayout();
            // Three columns follow: an auto-sized check box, the text area taking the remaining
            // width, and a 28-pixel button. The starting border colour matches the current
            // Selected value, before the binding takes over.
            TableLayoutPanelEx table = new TableLayoutPanelEx {
                Dock = DockStyle.Fill,
                ColumnCount = 3,
                BorderColor = !this.Selected ? Color.FromArgb(0x3d, 0x39, 0x3a) : Color.FromArgb(0xf9, 0x74, 0x5f),
                BorderSides = AnchorStyles.Left | AnchorStyles.Top | AnchorStyles.Right | AnchorStyles.Bottom
            };
            table.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100f));
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 28f));
            // A one-way binding: Never means the panel never writes its colour back into Selected.
            Binding borderBinding = ControlExt.AddDataBinding<TableLayoutPanelEx, Color, ucWatermarkItem, bool>(table, panel => panel.BorderColor, this, item => item.Selected, false, DataSourceUpdateMode.Never);
            borderBinding.Format += (sender, args) =>
            {
                // Turns the bound Selected value into a colour, for example true gives the
                // highlight border. The table is then invalidated so the new border gets painted,
                // marshalled to its UI thread if needed.
                args.Value = Convert.ToBoolean(args.Value) ? Color.FromArgb(0xf9, 0x74, 0x5f) : Color.FromArgb(0x3d, 0x39, 0x3a);
                ControlExt.BeginInvokeIfRequired(table, new Action<Control>(control => control.Invalidate()), new object[] { table });
            };
            this.Controls.Add(table);
            this.chkEnabled = new ucCheckBox {
                Dock = DockStyle.Fill,
                Size = new Size(0x10, 0x10)
            };
            // A two-way binding: a click on the check box updates WatermarkEnabled straight away,
            // through OnPropertyChanged.
            ControlExt.AddDataBinding<ucCheckBox, bool, ucWatermarkItem, bool>(this.chkEnabled, checkBox => checkBox.Checked, this, item => item.WatermarkEnabled, false, DataSourceUpdateMode.OnPropertyChanged);
            this.txtDisplayText = new TextBoxEx {
                Dock = DockStyle.Fill,
                BorderStyle = BorderStyle.None,
                BackColor = Color.FromArgb(0x2f, 0x2b, 0x2c),
                ForeColor = Color.White,
                ReadOnly = this.Watermark.Type == Watermark.WatermarkType.Image,
                Multiline = this.Watermark.Type == Watermark.WatermarkType.Text
            };
            this.txtDisplayText.TextChanged += new EventHandler(this.txtDisplayText_TextChanged);
            PanelEx textPanel = new PanelEx {
                Dock = DockStyle.Fill,
                AutoSize = true,
                Margin = new Padding(1, 1, 0, 1),
                Padding = new Padding(3, 3, 3, 1),
                BackColor = Color.FromArgb(0x3d, 0x39, 0x3a),
                BorderColor = Color.FromArgb(0x3d, 0x39, 0x3a),
                BorderSides = AnchorStyles.Left | AnchorStyles.Right
            };
            // Clicks on the padding around the text box, or on the table itself, move focus into
            // the text box.
            textPanel.Click += (sender, e) => this.txtDisplayText.Focus();
            table.Click += (sender, e) => this.txtDisplayText.Focus();
            textPanel.Controls.Add(this.txtDisplayText);
            ImageButton btnBrowse = new ImageButton {
                Dock = DockStyle.Fill,
                Margin = new Padding(0, 1, 1, 1),
                NormalBackColor = Color.FromArgb(0x2f, 0x2b, 0x2c),
                HoverBackColor = Color.FromArgb(0x14, 0x12, 0x13),
                DownBackColor = Color.FromArgb(0x14, 0x12, 0x13),
                NormalBorderColor = Color.FromArgb(0x2f, 0x2b, 0x2c),
                HoverBorderColor = Color.FromArgb(0x14, 0x12, 0x13),
                DownBorderColor = Color.FromArgb(0x14, 0x12, 0x13),
                NormalImage = (this.Watermark.Type != Watermark.WatermarkType.Image) ? Resources.FontButtonNormal : Resources.BrowseButtonNormal,
                HoverImage = (this.Watermark.Type != Watermark.WatermarkType.Image) ? Resources.FontButtonHover : Resources.BrowseButtonHover,
                DownImage = (this.Watermark.Type != Watermark.WatermarkType.Image) ? Resources.FontButtonDown : Resources.BrowseButtonDown
            };
            // The tooltip names the button's action, font or image, in the current language.
            this.toolTip.SetToolTip(btnBrowse, (this.Watermark.Type != Watermark.WatermarkType.Image) ? LangHelper.GetLang(FontTipKey, FontTipDefault) : LangHelper.GetLang(ImageTipKey, ImageTipDefault));
            btnBrowse.Click += new EventHandler(this.btnBrowse_Click);
            table.Controls.AddRange(new Control[] { this.chkEnabled, textPanel, btnBrowse });
            // Focus entering any child, for example by Tab, selects the row but leaves focus where
            // it landed.
            this.chkEnabled.Enter += (sender, e) => this.SelectItem(false);
            textPanel.Enter += (sender, e) => this.SelectItem(false);
            this.txtDisplayText.Enter += (sender, e) => this.SelectItem(false);
            btnBrowse.Enter += (sender, e) => this.SelectItem(false);
            // Attached before base.OnCreateControl, which for a UserControl raises Load. Filling
            // the box fires TextChanged whenever the text is not empty, and that writes the text
            // back and raises WatermarkChanged once.
            this.Load += (sender, e) => this.txtDisplayText.Text = this.Watermark.Text;
            this.ResumeLayout();
            base.OnCreateControl();
        }

        private void OnWatermarkChanged()
        {
            // Listeners are notified first. The check box is then resynced, and this needs
            // chkEnabled, so it works only after OnCreateControl.
            EventHandler watermarkChanged = this.WatermarkChanged;
            if (watermarkChanged != null)
            {
                watermarkChanged(this, EventArgs.Empty);
            }
            this.chkEnabled.Checked = this.WatermarkEnabled;
        }

        protected void RaisePropertyChanged<T>(Expression<Func<T>> property)
        {
            // Turns a lambda such as () => this.Selected into a property name with
            // ExpressionExt.ExtractPropertyName and raises PropertyChanged with it.
            this.RaisePropertyChanged(ExpressionExt.ExtractPropertyName<Func<T>>(property));
        }

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        public void SelectItem(bool focusText = false)
        {
            // Siblings are cleared only when the parent is a FlowLayoutPanel; under any other
            // parent only this row changes.
            FlowLayoutPanel panel = this.Parent as FlowLayoutPanel;
            if (panel != null)
            {
                // Each other row is deselected through ControlExt.InvokeAllways, which passes the
                // row itself as the argument to Deselect.
                IEnumerableExt.ForEach<ucWatermarkItem>(
                    panel.Controls.OfType<ucWatermarkItem>().Where(item => item != this),
                    item => ControlExt.InvokeAllways(item, new Action<ucWatermarkItem>(Deselect), new object[] { item }));
            }
            // Set after the siblings are cleared, so at most one row in the panel ends up
            // selected. Setting IsActive raises Activated.
            this.Selected = true;
            this.IsActive = true;
            // The null check matters because SelectItem can run, for example through
            // SetModalVisible, before OnCreateControl has built the text box.
            if ((this.txtDisplayText != null) && focusText)
            {
                this.txtDisplayText.Focus();
            }
        }

        private static void Deselect(ucWatermarkItem item)
        {
            item.Selected = false;
            // Setting false does not raise Activated; only the newly selected row does.
            item.IsActive = false;
        }

        private void txtDisplayText_TextChanged(object sender, EventArgs e)
        {
            Control control = (Control) sender;
            // Each keystroke, and each path set by the browse dialog, is copied into the
            // watermark. The tooltip repeats the full text, so a long path that is cut off in the
            // box can still be read.
            this.Watermark.Text = control.Text;
            this.toolTip.SetToolTip(control, this.Watermark.Text);
            this.OnWatermarkChanged();
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            Watermark.WatermarkType type = this.Watermark.Type;
            if (type == Watermark.WatermarkType.Image)
            {
                using (OpenFileDialog openFileDialog = new OpenFileDialog {
                    RestoreDirectory = true,
                    Multiselect = false,
                    CheckFileExists = true,
                    SupportMultiDottedExtensions = true,
                    Filter = FileTypes.GetImagesFilter(false),
                    AutoUpgradeEnabled = false
                })
                {
                    // On cancel the old path stays, because nothing is written.
                    if (openFileDialog.ShowDialog(this) == DialogResult.OK)
                    {
                        this.txtDisplayText.Text = openFileDialog.FileName;
                    }
                }
            }
            else if (type == Watermark.WatermarkType.Text)
            {
                // The dialog opens with the watermark's current font and colour.
                using (FontDialog fontDialog = new FontDialog {
                    FontMustExist = true,
                    ShowColor = true,
                    AllowScriptChange = false,
                    Font = this.TextFont,
                    Color = this.TextColor
                })
                {
                    if (fontDialog.ShowDialog(this) == DialogResult.OK)
                    {
                        // This setter raises WatermarkChanged, before the rectangle below is
                        // worked out.
                        this.TextFont = fontDialog.Font;
                        this.Watermark.ReferenceSize = this.ReferenceSize;
                        Size videoSize = this.Watermark.ReferenceSize;
                        // A default rectangle is fitted only when none has been set, the reference
                        // size is not (0,0) and there is text to measure.
                        if (!this.Watermark.IsSetRectangle && !videoSize.IsEmpty && !string.IsNullOrEmpty(this.Watermark.Text))
                        {
                            using (Graphics graphics = this.CreateGraphics())
                            using (StringFormat format = new StringFormat(StringFormat.GenericTypographic))
                            {
                                // Trailing spaces are counted in the width, and text is measured
                                // vertically when the font is a GDI vertical font.
                                format.FormatFlags = StringFormatFlags.MeasureTrailingSpaces | (this.Watermark.TextFont.GdiVerticalFont ? StringFormatFlags.DirectionVertical : (StringFormatFlags) 0);
                                SizeF textSize = graphics.MeasureString(this.Watermark.Text, this.TextFont, PointF.Empty, format);
                                SizeF size = SizeF.Empty;
                                // Picks the axis on which the text takes up more of the video. For
                                // example, text 300x40 in a 640x360 video gives 300/640 = 0.469,
                                // which beats 40/360 = 0.111, so width decides. Width stays 300
                                // and height becomes 300*40/300 = 40.
                                if (decimal.Compare((decimal) textSize.Width / (decimal) videoSize.Width, (decimal) textSize.Height / (decimal) videoSize.Height) > 0)
                                {
                                    size.Width = textSize.Width;
                                    size.Height = size.Width * textSize.Height / textSize.Width;
                                }
                                else
                                {
                                    size.Height = textSize.Height;
                                    size.Width = size.Height * textSize.Width / textSize.Height;
                                }
                                // Turns pixels into fractions of the video, capped at 1. From the
                                // example that gives 0.469 by 0.111.
                                size = new SizeF(Math.Min(1f, size.Width / videoSize.Width), Math.Min(1f, size.Height / videoSize.Height));
                                // Centres the box; the example gives (0.266, 0.444). The Min on
                                // the next line keeps the right and bottom edges within 1.
                                PointF location = new PointF((1f - size.Width) / 2f, (1f - size.Height) / 2f);
                                location = new PointF(Math.Min(1f - size.Width, location.X), Math.Min(1f - size.Height, location.Y));
                                this.Watermark.Rectangle = new RectangleF(location, size);
                            }
                        }
                        // Applied last, so the WatermarkChanged raised here also reports the
                        // rectangle set above. One OK in the dialog therefore raises
                        // WatermarkChanged twice.
                        this.TextColor = fontDialog.Color;
                    }
                }
            }
        }
    }
}
