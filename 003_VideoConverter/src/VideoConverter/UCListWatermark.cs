/*
 * A WinForms row control that edits one Watermark object. It shows an enable checkbox, a text box
 * and a button whose icons depend on the watermark type. The Watermark* property setters write
 * straight into that Watermark, raise ParameterChanged and then copy Enabled back into the
 * checkbox. Within a FlowLayoutPanel parent, SelectThis makes selection exclusive by clearing
 * Selected and LastSelected on sibling rows, and a binding turns Selected into the row's
 * background colour. The constructor has to build the child controls before it adds bindings or
 * runs InitializeComponents2, because both use those controls.
 */
using CommonUtility;
using Framework.Extension;
using ProfileImages;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using VideoConverter;

namespace VideoConverter
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
    public class UCListWatermark : UserControl, INotifyPropertyChanged
    {
        private IContainer components;
        internal CustTableLayoutPanel CustTableLayoutPanel1;
        internal TextBox TxtWatermark;
        internal VideoConverter.Controls.ImageButton btnselect;
        internal QImageCheckBox chkEnabled;
        internal ToolTip ToolTip1;
        internal Panel Pnltxt;

        public Watermark Watermark { get ; set ; }

        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        public UCListWatermark(Watermark watermark)
        {
            // The Load handler runs after construction. By then Watermark is assigned, so it can
            // copy Watermark.Text into the text box.
            Load += UserControl1_Load;
            InitializeComponent();
            // This check must come before InitializeComponents2, which dereferences Watermark
            // without a null check.
            if (watermark == null)
                throw new ArgumentNullException(nameof(watermark));
            Watermark = watermark;
            AutoSize = false;
            DoubleBuffered = true;
            SetStyle(ControlStyles.Selectable | ControlStyles.SupportsTransparentBackColor,true);
            SetStyle(ControlStyles.Opaque, false);
            Font = Fonts.Font12;
            ResizeRedraw = true;
            BackColor = Color.Red;
            ForeColor = Color.Yellow;
            // DefaultSize is overridden to 200x25, so the height becomes 25 even though the
            // designer code set 26.
            Height = DefaultSize.Height;
            Margin = Padding.Empty;
            Padding = Padding.Empty;
            // This fires only for clicks on the control's own surface. Child controls reach
            // SelectThis through their Enter handlers instead.
            MouseDown += (sender, args) =>
            {
                (sender as UCListWatermark)?.SelectThis();
            };
            // This is a one-way binding from Selected to the table panel's BackColor and is never
            // written back. Format maps true to the highlight colour and false to the dark row
            // colour. It then queues an Invalidate on the panel's UI thread so the new colour is
            // repainted.
            ControlExt.AddDataBinding(CustTableLayoutPanel1, x => x.BackColor, this, x => x.Selected, false, DataSourceUpdateMode.Never).Format +=
                (sender, args) =>
                {
                    args.Value = Convert.ToBoolean(args.Value) ? Color.FromArgb(0x1C, 0xA3, 0xE9) : Color.FromArgb(0x3F, 0x49, 0x57);
                    ControlExt.BeginInvokeIfRequired(CustTableLayoutPanel1, new Action<Control>(control => control.Invalidate()), new object[] { CustTableLayoutPanel1 });
                };
            // This must follow the Watermark assignment, because every branch reads
            // Watermark.Type.
            InitializeComponents2();
        }

        /// <summary>
        /// Lays out one 26-pixel row in three columns: the auto-sized checkbox, the text panel
        /// filling the remaining width, and a fixed 28-pixel button. Clicking the table or the text
        /// panel moves focus into the text box.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(UCListWatermark));
            ToolTip1 = new ToolTip(components);
            CustTableLayoutPanel1 = new CustTableLayoutPanel();
            chkEnabled = new QImageCheckBox();
            Pnltxt = new Panel();
            TxtWatermark = new TextBox();
            btnselect = new VideoConverter.Controls.ImageButton();
            CustTableLayoutPanel1.SuspendLayout();
            Pnltxt.SuspendLayout();
            SuspendLayout();
            // 
            // ToolTip1
            // 
            ToolTip1.ShowAlways = true;
            // 
            // CustTableLayoutPanel1
            // 
            CustTableLayoutPanel1.Location = new Point(0, 0);
            CustTableLayoutPanel1.Size = new Size(258, 26);
            CustTableLayoutPanel1.TabIndex = 0;
            CustTableLayoutPanel1.BackColor = Color.Transparent;
            CustTableLayoutPanel1.ColumnCount = 3;
            CustTableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            CustTableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            CustTableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28F));
            CustTableLayoutPanel1.Controls.Add(Pnltxt, 1, 0);
            CustTableLayoutPanel1.Controls.Add(chkEnabled, 0, 0);
            CustTableLayoutPanel1.Controls.Add(btnselect, 2, 0);
            CustTableLayoutPanel1.Dock = DockStyle.Fill;
            CustTableLayoutPanel1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F);
            CustTableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26F));
            CustTableLayoutPanel1.Name = "CustTableLayoutPanel1";
            CustTableLayoutPanel1.Click += Pnltxt_Click;
            // 
            // btnselect
            //
            btnselect.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(78)))), ((int)(((byte)(90)))), ((int)(((byte)(108)))));
            btnselect.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(78)))), ((int)(((byte)(90)))), ((int)(((byte)(108)))));
            btnselect.NormalBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(78)))), ((int)(((byte)(90)))), ((int)(((byte)(108)))));
            btnselect.NormalBorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(78)))), ((int)(((byte)(90)))), ((int)(((byte)(108)))));
            btnselect.NormalImage = ((System.Drawing.Image)(resources.GetObject("btnselect.NormalImage")));
            btnselect.DownBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(57)))), ((int)(((byte)(66)))), ((int)(((byte)(78)))));
            btnselect.DownBorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(57)))), ((int)(((byte)(66)))), ((int)(((byte)(78)))));
            btnselect.DownBackgroundImage = null;
            btnselect.NormalBackgroundImage = null;
            btnselect.HoverBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(62)))), ((int)(((byte)(72)))), ((int)(((byte)(85)))));
            btnselect.HoverBorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(62)))), ((int)(((byte)(72)))), ((int)(((byte)(85)))));
            btnselect.HoverBackgroundImage = null;
            btnselect.DisableImage = null;
            btnselect.DisableBackgroundImage = null;
            btnselect.HoverImage = null;
            btnselect.DownImage = null;
            btnselect.Dock = System.Windows.Forms.DockStyle.Fill;
            btnselect.Margin = new System.Windows.Forms.Padding(0, 1, 1, 1);
            btnselect.Name = "btnselect";
            btnselect.TooltipText = null;
            btnselect.Size = new System.Drawing.Size(27, 24);
            btnselect.TabIndex = 3;
            btnselect.Location = new System.Drawing.Point(230, 1);
            btnselect.Font = new System.Drawing.Font("Microsoft YaHei UI", 9F);
            btnselect.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            btnselect.Image = ((System.Drawing.Image)(resources.GetObject("btnselect.Image")));
            btnselect.UseVisualStyleBackColor = false;
            btnselect.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            btnselect.FlatAppearance.BorderSize = 0;
            btnselect.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent;
            btnselect.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            btnselect.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            // 
            // chkEnabled
            // 
            chkEnabled.AcceptReturn = true;
            chkEnabled.AcceptSpace = true;
            chkEnabled.AutoSize = true;
            chkEnabled.BackColor = System.Drawing.Color.Transparent;
            chkEnabled.BackgroundDisableCheckedImage = null;
            chkEnabled.BackgroundDisableImage = null;
            chkEnabled.BackgroundDownImage = null;
            chkEnabled.BackgroundHoverCheckedImage = null;
            chkEnabled.BackgroundHoverImage = null;
            chkEnabled.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            chkEnabled.BackgroundNormalImage = null;
            chkEnabled.BorderColor = System.Drawing.Color.Empty;
            chkEnabled.BorderSides = System.Windows.Forms.AnchorStyles.None;
            chkEnabled.CheckBoxBackColor = System.Drawing.SystemColors.ControlLightLight;
            chkEnabled.CheckBoxColor = System.Drawing.SystemColors.ControlDarkDark;
            chkEnabled.CheckedColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(161)))), ((int)(((byte)(224)))));
            chkEnabled.CheckedForeColor = System.Drawing.Color.Empty;
            chkEnabled.DisableBackColor = System.Drawing.Color.Empty;
            chkEnabled.DisableCheckedBackColor = System.Drawing.Color.Empty;
            chkEnabled.DisableCheckedForeColor = System.Drawing.Color.Empty;
            chkEnabled.Disabled = false;
            chkEnabled.DisableForeColor = System.Drawing.Color.Empty;
            chkEnabled.DisableImage = null;
            chkEnabled.DisableImageChecked = null;
            chkEnabled.Dock = System.Windows.Forms.DockStyle.Fill;
            chkEnabled.DownBackColor = System.Drawing.Color.Empty;
            chkEnabled.DownForeColor = System.Drawing.Color.Empty;
            chkEnabled.DownImage = null;
            chkEnabled.DownImageChecked = null;
            chkEnabled.Font = new System.Drawing.Font("Microsoft YaHei UI", 9F);
            chkEnabled.ForeColor = System.Drawing.SystemColors.ControlText;
            chkEnabled.HoverBackColor = System.Drawing.Color.Empty;
            chkEnabled.HoverCheckedBackColor = System.Drawing.Color.Empty;
            chkEnabled.HoverForeColor = System.Drawing.Color.Empty;
            chkEnabled.HoverImage = null;
            chkEnabled.HoverImageChecked = null;
            chkEnabled.Location = new System.Drawing.Point(0, 0);
            chkEnabled.Margin = new System.Windows.Forms.Padding(0);
            chkEnabled.Name = "chkEnabled";
            chkEnabled.NormalBackColor = System.Drawing.Color.Empty;
            chkEnabled.NormalForeColor = System.Drawing.Color.Empty;
            chkEnabled.NormalImage = null;
            chkEnabled.NormalImageChecked = null;
            chkEnabled.Size = new System.Drawing.Size(19, 26);
            chkEnabled.TabIndex = 4;
            chkEnabled.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            chkEnabled.UseVisualStyleBackColor = false;
            chkEnabled.Enter += chkEnabled_Enter;
            // 
            // TxtWatermark
            // 
            TxtWatermark.BorderStyle = System.Windows.Forms.BorderStyle.None;
            TxtWatermark.BackColor = System.Drawing.Color.White;
            TxtWatermark.Size = new System.Drawing.Size(205, 14);
            TxtWatermark.TabIndex = 2;
            TxtWatermark.Dock = System.Windows.Forms.DockStyle.Fill;
            TxtWatermark.Location = new System.Drawing.Point(0, 0);
            TxtWatermark.Name = "TxtWatermark";
            TxtWatermark.Enter += TxtWatermark_Enter;
            TxtWatermark.TextChanged += tb_TextChanged;
            // 
            // Pnltxt
            //
            Pnltxt.Dock = System.Windows.Forms.DockStyle.Fill;
            Pnltxt.Controls.Add(TxtWatermark);
            Pnltxt.Location = new System.Drawing.Point(22, 3);
            Pnltxt.Name = "Pnltxt";
            Pnltxt.Size = new System.Drawing.Size(205, 20);
            Pnltxt.TabIndex = 5;
            Pnltxt.Click += Pnltxt_Click;
            Pnltxt.Enter += Pnltxt_Enter;

            //  
            // CtUcListWatermark
            //
            AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            Controls.Add(CustTableLayoutPanel1);
            Name = "CtUcListWatermark";
            Size = new System.Drawing.Size(258, 26);
            CustTableLayoutPanel1.ResumeLayout(false);
            CustTableLayoutPanel1.PerformLayout();
            Pnltxt.ResumeLayout(false);
            Pnltxt.PerformLayout();
            ResumeLayout(false);
        }

        /// <summary>
        /// Any type other than Image gets the font icon set and Image gets the folder set, for the
        /// normal, hover and down states alike. The text box is read-only for Image watermarks and
        /// multiline only for Text. The checkbox is bound both ways to WatermarkEnabled and updates
        /// on each change, so toggling it writes Watermark.Enabled and raises ParameterChanged.
        /// </summary>
        private void InitializeComponents2()
        {
            if (Watermark.Type != Watermark.WatermarkType.Image)
                btnselect.NormalImage = Images.edit_wartermark_font;
            else
                btnselect.NormalImage = Images.edit_wartermark_fold;
            if (Watermark.Type != Watermark.WatermarkType.Image)
                btnselect.HoverImage = Images.edit_wartermark_font_hover;
            else
                btnselect.HoverImage = Images.edit_wartermark_fold_hover;
            if (Watermark.Type != Watermark.WatermarkType.Image)
                btnselect.DownImage = Images.edit_wartermark_font_down;
            else
                btnselect.DownImage = Images.edit_wartermark_fold_down;
            TxtWatermark.BackColor = Color.FromArgb(47, 43, 44);
            TxtWatermark.ForeColor = Color.White;
            TxtWatermark.ReadOnly = Watermark.Type == Watermark.WatermarkType.Image;
            TxtWatermark.Multiline = Watermark.Type == Watermark.WatermarkType.Text;
            chkEnabled.Margin = new Padding(4, 0, 0, 0);
            chkEnabled.CheckBoxColor = Color.FromArgb(249, 116, 95);
            chkEnabled.CheckBoxBackColor = Color.FromArgb(47, 43, 44);
            ControlExt.AddDataBinding(chkEnabled, x => x.Checked, this, x => x.WatermarkEnabled, false, DataSourceUpdateMode.OnPropertyChanged);
        }

        private void UCConverterSetting_Enter(object sender, System.EventArgs e)
        {
           
        }

        #region Interface
        public event EventHandler ParameterChanged;
        public event EventHandler LastSelectedEvent;

        bool lastSelected;
        /// <summary>
        /// Every set to true raises LastSelectedEvent, even when the value was already true.
        /// Setting it to false raises nothing.
        /// </summary>
        public bool LastSelected
        {
            get => lastSelected;
            set
            {
                lastSelected = value;
                if (this.LastSelected && LastSelectedEvent != null)
                {
                    LastSelectedEvent(this, EventArgs.Empty);
                }
            }
        }

        /// <summary>
        /// True only for a Text watermark whose text box currently has focus. Every other type
        /// returns false.
        /// </summary>
        public bool Editing
        {
            get
            {
                bool result = false;
                if (Watermark.Type == Watermark.WatermarkType.Text)
                {
                    result = TxtWatermark.Focused;
                }
                else
                    return false;
                return result;
            }
        }

        /// <summary>
        /// PropertyChanged fires only on a real change. The background-colour binding depends on
        /// this notification.
        /// </summary>
        public bool Selected
        {
            get => selected;
            set
            {
                if (selected != value)
                {
                    selected = value;
                    this.OnPropertyChanged(() => Selected);
                }
            }
        }
        bool selected;

        /// <summary>
        /// Holds its own flag and is not connected to chkEnabled or WatermarkEnabled in this
        /// control.
        /// </summary>
        public bool Checked
        {
            get => isChecked;
            set
            {
                if (isChecked != value)
                {
                    isChecked = value;
                    this.OnPropertyChanged(() => Checked);
                }
            }
        }
        bool isChecked;

        internal bool IsMouseOver { get; set; }

        /// <summary>
        /// After notifying listeners it re-syncs the checkbox with Watermark.Enabled, so the
        /// checkbox stays correct when Enabled is changed through code.
        /// </summary>
        private void RaiseParameterChanged()
        {
            if (ParameterChanged != null)
            {
                ParameterChanged(this, EventArgs.Empty);
            }
            chkEnabled.Checked = WatermarkEnabled;
        }

        public bool WatermarkEnabled
        {
            get => Watermark.Enabled;
            set
            {
                Watermark.Enabled = value;
                RaiseParameterChanged();
            }
        }

        public string WatermarkText
        {
            get => Watermark.Text;
            set
            {
                Watermark.Text = value;
                RaiseParameterChanged();
            }
        }

        public Font WatermarkTextFont
        {
            get => Watermark.TextFont;
            set
            {
                Watermark.TextFont = value;
                RaiseParameterChanged();
            }
        }
        public int WatermarkTransparency
        {
            get => Watermark.Transparency;
            set
            {
                Watermark.Transparency = value;
                RaiseParameterChanged();
            }
        }

        public Color WatermarkTextColor
        {
            get => Watermark.TextColor;
            set
            {
                Watermark.TextColor = value;
                RaiseParameterChanged();
            }
        }

        /// <summary>
        /// The rectangle is rebuilt as a whole, keeping Y and the size. For example, (10, 20, 100,
        /// 50) with WatermarkX = 30 becomes (30, 20, 100, 50).
        /// </summary>
        public float WatermarkX
        {
            get => Watermark.Rectangle.X;
            set
            {
                Watermark.Rectangle = new RectangleF(new PointF(value, Watermark.Rectangle.Y), Watermark.Rectangle.Size);
                RaiseParameterChanged();
            }
        }

        public float WatermarkY
        {
            get => Watermark.Rectangle.Y;
            set
            {
                Watermark.Rectangle = new RectangleF(new PointF(Watermark.Rectangle.X, value), Watermark.Rectangle.Size);
                RaiseParameterChanged();
            }
        }

        /// <summary>
        /// As with X and Y, the location is kept and only one dimension of the size is replaced.
        /// </summary>
        public float WatermarkWidth
        {
            get => Watermark.Rectangle.Width;
            set
            {
                Watermark.Rectangle = new RectangleF(Watermark.Rectangle.Location, new SizeF(value, Watermark.Rectangle.Height));
                RaiseParameterChanged();
            }
        }

        public float WatermarkHeight
        {
            get => Watermark.Rectangle.Height;
            set
            {
                Watermark.Rectangle = new RectangleF(Watermark.Rectangle.Location, new SizeF(Watermark.Rectangle.Width, value));
                RaiseParameterChanged();
            }
        }

        /// <summary>
        /// Only stored here; nothing in this control reads it.
        /// </summary>
        public Size OutSize { get; set; }
        #endregion
        protected override bool ShowFocusCues => true;

        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams parameters = base.CreateParams;
                parameters.Style |= 0x06000000;
                return parameters;
            }
        }

        protected override Size DefaultSize => new Size(200, 25);

        /// <summary>
        /// Deselects the other watermark rows in the same FlowLayoutPanel, then marks this row
        /// Selected and LastSelected. If the parent is some other container, only this row changes.
        /// </summary>
        public void SelectThis(bool focusTextBox = false)
        {
            if (Parent is FlowLayoutPanel flowLayoutPanel)
            {
                // Each sibling is updated through InvokeAllways on that sibling's own thread.
                // Setting LastSelected to false raises no event, so only this row raises
                // LastSelectedEvent.
                flowLayoutPanel.Controls.OfType<UCListWatermark>().Where(item => item != this).ForEach(item =>
                    ControlExt.InvokeAllways(item, new Action<UCListWatermark>(ctrl =>
                    {
                        ctrl.Selected = false;
                        ctrl.LastSelected = false;
                    }), new object[] { item }));
            }
            Selected = true;
            this.LastSelected = true;
            // Focusing the text box fires TxtWatermark_Enter, which calls SelectThis again.
            // Siblings are then cleared a second time and LastSelectedEvent is raised twice.
            if (TxtWatermark != null && focusTextBox)
                TxtWatermark.Focus();
        }

        private void TxtWatermark_Enter(object sender, System.EventArgs e)
        {
            SelectThis();
        }

        private void Pnltxt_Click(object sender, System.EventArgs e)
        {
            TxtWatermark.Focus();
        }

        private void Pnltxt_Enter(object sender, System.EventArgs e)
        {
            SelectThis();
        }

        private void chkEnabled_Enter(object sender, System.EventArgs e)
        {
            SelectThis();
        }

        private void tb_TextChanged(object sender, System.EventArgs e)
        {
            // This writes Watermark.Text directly rather than going through WatermarkText, then
            // raises the notification once. The tooltip shows the full text, which a narrow box
            // may cut off.
            Watermark.Text = (sender as Control).Text;
            ToolTip1.SetToolTip(sender as Control, Watermark.Text);
            RaiseParameterChanged();
        }

        private void UserControl1_Load(object sender, System.EventArgs e)
        {
            // Assigning a different text fires tb_TextChanged, which raises ParameterChanged
            // during load.
            TxtWatermark.Text = Watermark.Text;
        }

        internal new void OnMouseDown(MouseEventArgs a)
        {
            base.OnMouseDown(a);
        }

        /// <summary>
        /// This method hides the base method with new instead of overriding it. Framework mouse
        /// dispatch therefore never reaches it, and IsMouseOver changes only when the method is
        /// called through a UCListWatermark reference.
        /// </summary>
        internal new void OnMouseEnter(EventArgs a)
        {
            this.IsMouseOver = true;
            base.OnMouseEnter(a);
        }

        internal new void OnMouseLeave(EventArgs a)
        {
            this.IsMouseOver = false;
            base.OnMouseLeave(a);
        }

        internal new void OnMouseUp(MouseEventArgs a)
        {
            base.OnMouseUp(a);
        }

        /// <summary>
        /// Turns a lambda such as () =&gt; Selected into the name "Selected" and raises
        /// PropertyChanged with it.
        /// </summary>
        protected void OnPropertyChanged<T>(System.Linq.Expressions.Expression<Func<T>> propertyExpression)
        {
            OnPropertyChanged(propertyExpression.ExtractPropertyName());
        }

        protected void OnPropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
    }
}
