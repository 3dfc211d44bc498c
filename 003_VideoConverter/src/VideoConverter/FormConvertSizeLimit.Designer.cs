using System.Runtime.CompilerServices;

namespace VideoConverter
{
	[Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
	public class FormConvertSizeLimit : FormSkinFramePop
	{
		#pragma warning disable 1591

		private System.ComponentModel.IContainer components;
		[AccessedThroughProperty("radAuto")]
		private ucRadioButton _radAuto;
		[AccessedThroughProperty("radCustom")]
		private ucRadioButton _radCustom;
		[AccessedThroughProperty("pnlBottom")]
		private System.Windows.Forms.Panel _pnlBottom;
		[AccessedThroughProperty("btnOK")]
		private RoundButton _BtnOK;
		[AccessedThroughProperty("btnCancel")]
		private RoundButton _BtnCancel;
		[AccessedThroughProperty("LbSize")]
		private System.Windows.Forms.Label _LbSize;
		[AccessedThroughProperty("TxtSize")]
		private RoundTextBox _TxtSize;

		public FormConvertSizeLimit()
		{
			InitializeComponent();
			SetFormCustomFont();
			SetFormCustomLang();
		}

		[System.Diagnostics.DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[System.Diagnostics.DebuggerStepThrough]
		private void InitializeComponent()
		{
			radAuto = new ucRadioButton();
			radCustom = new ucRadioButton();
			pnlBottom = new System.Windows.Forms.Panel();
			btnOK = new RoundButton();
			btnCancel = new RoundButton();
			LbSize = new System.Windows.Forms.Label();
			TxtSize = new RoundTextBox();
			pnlBottom.SuspendLayout();
			SuspendLayout();
			//
			//radAuto
			//
			radAuto.Cursor = System.Windows.Forms.Cursors.Hand;
			radAuto.Font = new System.Drawing.Font("", 9f);
			radAuto.ImageDown = new System.Drawing.Bitmap(16, 16);
			radAuto.ImageHover = new System.Drawing.Bitmap(16, 16);
			radAuto.ImageNormal = new System.Drawing.Bitmap(16, 16);
			radAuto.Location = new System.Drawing.Point(23, 53);
			radAuto.Name = "radAuto";
			radAuto.Size = new System.Drawing.Size(92, 21);
			radAuto.TabIndex = 0;
			radAuto.TabStop = true;
			this.radAuto.Text = "Keep the video size unchanged";
			radAuto.UseVisualStyleBackColor = true;
			//
			//radCustom
			//
			radCustom.Cursor = System.Windows.Forms.Cursors.Hand;
			radCustom.Font = new System.Drawing.Font("", 9f);
			radCustom.ImageDown = new System.Drawing.Bitmap(16, 16);
			radCustom.ImageHover = new System.Drawing.Bitmap(16, 16);
			radCustom.ImageNormal = new System.Drawing.Bitmap(16, 16);
			radCustom.Location = new System.Drawing.Point(23, 91);
			radCustom.Name = "radCustom";
			radCustom.Size = new System.Drawing.Size(84, 25);
			radCustom.TabIndex = 1;
			radCustom.TabStop = true;
			this.radCustom.Text = "Custom size limit";
			radCustom.UseVisualStyleBackColor = true;
			//
			//pnlBottom
			//
			this.pnlBottom.BackColor = System.Drawing.Color.Transparent;
			pnlBottom.Controls.Add(btnOK);
			pnlBottom.Controls.Add(btnCancel);
			this.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			pnlBottom.Location = new System.Drawing.Point(0, 142);
			pnlBottom.Name = "pnlBottom";
			this.pnlBottom.Size = new System.Drawing.Size(439, 56);
			this.pnlBottom.TabIndex = 8;
			//
			//btnOK
			//
			btnOK.AutoWidth = false;
			btnOK.BackColor = System.Drawing.Color.Transparent;
			btnOK.ColorStyle = RoundButton.ButtonColorStyle.SolidGreen;
			btnOK.Cursor = System.Windows.Forms.Cursors.Hand;
			btnOK.Font = new System.Drawing.Font("", 9f);
			btnOK.FontCustom = false;
			btnOK.HPadding = 30;
			btnOK.ImageDown = null;
			btnOK.ImageHover = null;
			btnOK.ImageNormal = null;
			btnOK.ImageSize = new System.Drawing.Size(0, 0);
			btnOK.Location = new System.Drawing.Point(207, 14);
			btnOK.MaximumSize = new System.Drawing.Size(95, 30);
			btnOK.MinimumSize = new System.Drawing.Size(95, 30);
			btnOK.Name = "btnOK";
			btnOK.Size = new System.Drawing.Size(95, 30);
			btnOK.TabIndex = 3;
			btnOK.TextStr = "OK";
			//
			//btnCancel
			//
			btnCancel.AutoWidth = false;
			btnCancel.BackColor = System.Drawing.Color.Transparent;
			btnCancel.ColorStyle = RoundButton.ButtonColorStyle.HollowedBlue;
			btnCancel.Cursor = System.Windows.Forms.Cursors.Hand;
			btnCancel.Font = new System.Drawing.Font("", 9f);
			btnCancel.FontCustom = false;
			btnCancel.HPadding = 30;
			btnCancel.ImageDown = null;
			btnCancel.ImageHover = null;
			btnCancel.ImageNormal = null;
			btnCancel.ImageSize = new System.Drawing.Size(0, 0);
			btnCancel.Location = new System.Drawing.Point(317, 14);
			btnCancel.MaximumSize = new System.Drawing.Size(95, 30);
			btnCancel.MinimumSize = new System.Drawing.Size(95, 30);
			btnCancel.Name = "btnCancel";
			btnCancel.Size = new System.Drawing.Size(95, 30);
			btnCancel.TabIndex = 2;
			btnCancel.TextStr = "Cancel";
			//
			//LbSize
			//
			LbSize.AutoSize = true;
			LbSize.Location = new System.Drawing.Point(308, 96);
			LbSize.Name = "LbSize";
			LbSize.Size = new System.Drawing.Size(74, 15);
			LbSize.TabIndex = 9;
			LbSize.Text = "";
			//
			//TxtSize
			//
			TxtSize.BackColor = System.Drawing.Color.Transparent;
			TxtSize.Enabled = false;
			TxtSize.Font = new System.Drawing.Font("", 9f);
			TxtSize.Location = new System.Drawing.Point(120, 91);
			TxtSize.Name = "TxtSize";
			TxtSize.ReadOnly = false;
			TxtSize.Size = new System.Drawing.Size(182, 25);
			TxtSize.TabIndex = 10;
			//
			//FormConvertSizeLimit
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.ClientSize = new System.Drawing.Size(439, 198);
			this.Controls.Add(this.TxtSize);
			this.Controls.Add(this.LbSize);
			this.Controls.Add(this.pnlBottom);
			this.Controls.Add(this.radCustom);
			this.Controls.Add(this.radAuto);
			HeaderHeight = 32;
			this.Name = "FormConvertSizeLimit";
			ShowHeader = true;
			ShowTitle = true;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Convert size limit";
			this.pnlBottom.ResumeLayout(false);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		internal virtual ucRadioButton radAuto
		{
			get
			{
				return _radAuto;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				System.EventHandler value2 = radAuto_CheckedChanged;
				if (_radAuto != null)
				{
					_radAuto.CheckedChanged -= value2;
				}
				_radAuto = value;
				if (_radAuto != null)
				{
					_radAuto.CheckedChanged += value2;
				}
			}
		}

		internal virtual ucRadioButton radCustom
		{
			get
			{
				return _radCustom;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				System.EventHandler value2 = radCustom_CheckedChanged;
				if (_radCustom != null)
				{
					_radCustom.CheckedChanged -= value2;
				}
				_radCustom = value;
				if (_radCustom != null)
				{
					_radCustom.CheckedChanged += value2;
				}
			}
		}

		private System.Windows.Forms.Panel pnlBottom
		{
			get
			{
				return _pnlBottom;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_pnlBottom = value;
			}
		}

		internal virtual RoundButton btnOK
		{
			get
			{
				return _BtnOK;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				System.EventHandler value2 = BtnOK_Click;
				if (_BtnOK != null)
				{
					_BtnOK.Click -= value2;
				}
				_BtnOK = value;
				if (_BtnOK != null)
				{
					_BtnOK.Click += value2;
				}
			}
		}

		internal virtual RoundButton btnCancel
		{
			get
			{
				return _BtnCancel;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				System.EventHandler value2 = BtnCancel_Click;
				if (_BtnCancel != null)
				{
					_BtnCancel.Click -= value2;
				}
				_BtnCancel = value;
				if (_BtnCancel != null)
				{
					_BtnCancel.Click += value2;
				}
			}
		}

		internal virtual System.Windows.Forms.Label LbSize
		{
			get
			{
				return _LbSize;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_LbSize = value;
			}
		}

		internal virtual RoundTextBox TxtSize
		{
			get
			{
				return _TxtSize;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				System.EventHandler value2 = TxtSize_Validated;
				if (_TxtSize != null)
				{
					_TxtSize.Validated -= value2;
				}
				_TxtSize = value;
				if (_TxtSize != null)
				{
					_TxtSize.Validated += value2;
				}
			}
		}
		#pragma warning restore 1591

		private bool _custom;
		/// <summary>
		/// Is it usesd custom size limit.
		/// </summary>
		public bool Custom
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _custom;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_custom = value;
			}
		}
		private double _customSize;
		/// <summary>
		/// Custom size limit.
		/// </summary>
		public double CustomSize
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _customSize;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_customSize = value;
			}
		}
		private double _customSizeMax;
		/// <summary>
		/// Maximum size limit.
		/// </summary>
		public double CustomSizeMax
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _customSizeMax;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_customSizeMax = value;
			}
		}
		private double _customSizeMin;
		/// <summary>
		/// Minimum size limit.
		/// </summary>
		public double CustomSizeMin
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _customSizeMin;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_customSizeMin = value;
			}
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void SetFormCustomFont()
		{
			this.Font = CommonUtility.Fonts.Font14;
			this.BackColor = System.Drawing.Color.White;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void SetFormCustomLang()
		{
			this.Text = CommonUtility.LangHelper.GetLang("General", "Convert size limit");
			this.radAuto.Text = CommonUtility.LangHelper.GetLang("General", "Keep the video size unchanged");
			this.radCustom.Text = CommonUtility.LangHelper.GetLang("General", "Custom size limit");
			this.btnOK.TextStr = CommonUtility.LangHelper.GetLang("General", "OK");
			this.btnCancel.TextStr = CommonUtility.LangHelper.GetLang("General", "Cancel");
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnLoad(System.EventArgs e)
		{
			base.OnLoad(e);
			LbSize.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, CommonUtility.LangHelper.GetLang("General", "limit size {0} ~ {1} MB"), new object[2] { CustomSizeMin, CustomSizeMax });
			double num = Framework.Extension.MathExt.Clamp<double>(CustomSize, CustomSizeMin, CustomSizeMax);
			TxtSize.Text = num.ToString("F0", System.Globalization.CultureInfo.InvariantCulture);
			if (Custom)
			{
				radCustom.Checked = true;
			}
			else
			{
				radAuto.Checked = true;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnFormClosed(System.Windows.Forms.FormClosedEventArgs e)
		{
			double result;
			try
			{
				Custom = radCustom.Checked;
				if (double.TryParse(this.TxtSize.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, out result))
				{
					CustomSize = Framework.Extension.MathExt.Clamp<double>(result, CustomSizeMin, CustomSizeMax);
				}
			}
			catch (System.Exception projectError)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(projectError);
				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}
			base.OnFormClosed(e);
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void BtnCancel_Click(object sender, System.EventArgs e)
		{
			base.DialogResult = System.Windows.Forms.DialogResult.Cancel;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void BtnOK_Click(object sender, System.EventArgs e)
		{
			base.DialogResult = System.Windows.Forms.DialogResult.OK;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void TxtSize_Validated(object sender, System.EventArgs e)
		{
			// TxtSize is a RoundTextBox: the check works on the text box inside it.
			System.Windows.Forms.TextBox textBox = (sender as RoundTextBox)?.TextBox;
			if (textBox == null || textBox.ReadOnly)
			{
				return;
			}
			try
			{
				double num2;
				if (double.TryParse(textBox.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, out num2))
				{
					textBox.Text = Framework.Extension.MathExt.Clamp<double>(num2, CustomSizeMin, CustomSizeMax).ToString("F0", System.Globalization.CultureInfo.InvariantCulture);
				}
			}
			catch (System.Exception projectError)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(projectError);
				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void radAuto_CheckedChanged(object sender, System.EventArgs e)
		{
			TxtSize.Enabled = false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void radCustom_CheckedChanged(object sender, System.EventArgs e)
		{
			TxtSize.Enabled = true;
		}
	}
}
