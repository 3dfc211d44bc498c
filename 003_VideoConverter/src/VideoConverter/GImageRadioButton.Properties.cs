using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace VideoConverter
{
	public partial class GImageRadioButton : RadioButton
	{
		/// <summary>
		/// Sets up a transparent, hand-cursor radio button that is skipped by Tab and draws no
		/// focus rectangle; state images and colours are applied by the attached handlers.
		/// </summary>
		public GImageRadioButton()
		{
			// The radio colours start Empty and are then set through their properties below, so
			// the constructor ends with Black on Transparent.
			this._checkedColor = Color.FromArgb(51, 161, 224);
			this.yD2Nerc99y = Color.Empty;
			this.hJHNp20sfQ = Color.Empty;
			this.AcceptReturn = true;
			this.NJ7NJL7scc(Color.Transparent);
			this.MouseDownBackColor = Color.Transparent;
			this.MouseDownForeColor = Color.Transparent;
			this.RadioButtonColor = Color.Black;
			this.RadioButtonBackColor = Color.Transparent;
			this.TextImageSpace = 2;
			base.TabStop = false;
			base.Cursor = Cursors.Hand;
			base.AutoCheck = true;
			base.DoubleBuffered = true;
			base.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			base.SetStyle(ControlStyles.Opaque, false);
			base.Margin = Padding.Empty;
			this.Padding = Padding.Empty;
			base.BackColor = Color.Transparent;
			base.ForeColor = SystemColors.ControlText;
			base.BackgroundImageLayout = ImageLayout.Center;
			this.TextAlign = ContentAlignment.MiddleLeft;
			this.TextImageRelation = TextImageRelation.ImageAboveText;
			// One handler is shared by TextChanged and PaddingChanged, so text and padding edits
			// go through the same recalculation.
			EventHandler value = new EventHandler(this.ga);
			base.SizeChanged += this.gb;
			// The lambda wraps the local delegate rather than subscribing it directly; either way
			// the same method runs.
			base.PaddingChanged += delegate(object sender, EventArgs e)
			{
				value(sender, e);
			};
			base.CheckedChanged += this.gc;
			base.FontChanged += this.gd;
			base.MouseMove += this.ge;
			base.MouseUp += this.gf;
			base.MouseLeave += this.gg;
			base.Leave += this.gh;
			base.TextChanged += value;
			base.Paint += this.gi;
			base.MouseEnter += this.HandleMouseEnter;
			base.MouseDown += this.HandleMouseDown;
			base.EnabledChanged += this.HandleEnabledChanged;
		}

		public Image DownImage
		{
			get
			{
				return jxO8h19FIw;
			}
			set
			{
				jxO8h19FIw = value;
			}
		}

		public Image DownImageChecked
		{
			get
			{
				return Y5t8N18tb3;
			}
			set
			{
				Y5t8N18tb3 = value;
			}
		}

		public Color HoverBackColor
		{
			get
			{
				return l9888Fpyss;
			}
			set
			{
				l9888Fpyss = value;
			}
		}

		public Color HoverCheckedBackColor
		{
			get
			{
				return DQi8aist4A;
			}
			set
			{
				DQi8aist4A = value;
			}
		}

		public Color HoverForeColor
		{
			get
			{
				return Ftb84l8UOW;
			}
			set
			{
				Ftb84l8UOW = value;
			}
		}

		public Image HoverImage
		{
			get
			{
				return MlI8lmPOjB;
			}
			set
			{
				MlI8lmPOjB = value;
			}
		}

		public Image HoverImageChecked
		{
			get
			{
				return VYW8ChCJKs;
			}
			set
			{
				VYW8ChCJKs = value;
			}
		}

		private Color MouseDownBackColor
		{
			get
			{
				return zhZ8BgZ46F;
			}
			set
			{
				zhZ8BgZ46F = value;
			}
		}

		private Color MouseDownForeColor
		{
			get
			{
				return P5v8Xxe8J2;
			}
			set
			{
				P5v8Xxe8J2 = value;
			}
		}

		public Color NormalBackColor
		{
			get
			{
				return LNf8DsebcZ;
			}
			set
			{
				LNf8DsebcZ = value;
			}
		}

		public Color NormalForeColor
		{
			get
			{
				return ejE8UmdB1W;
			}
			set
			{
				ejE8UmdB1W = value;
			}
		}

		public Image NormalImage
		{
			get
			{
				return pHr8ivJFJI;
			}
			set
			{
				pHr8ivJFJI = value;
			}
		}

		public Image NormalImageChecked
		{
			get
			{
				return uEB8VITkgN;
			}
			set
			{
				uEB8VITkgN = value;
			}
		}

		public bool PressOffset
		{
			get
			{
				return xe88oKiejm;
			}
			set
			{
				xe88oKiejm = value;
			}
		}

		protected override bool ShowFocusCues
		{
			get
			{
				return false;
			}
		}

		/// <summary>
		/// The attribute value 16 equals ContentAlignment.MiddleLeft, matching what the constructor
		/// sets.
		/// </summary>
		[DefaultValue(16)]
		public override ContentAlignment TextAlign
		{
			get
			{
				return base.TextAlign;
			}
			set
			{
				base.TextAlign = value;
			}
		}

		/// <summary>
		/// Setting this repaints at once, unlike the image and hover colour properties, which only
		/// store the value.
		/// </summary>
		public Color RadioButtonBackColor
		{ 
			 get
			{
				return yD2Nerc99y;
			}
			set
			{
				yD2Nerc99y = value;
				this.Invalidate();
			}
		}

		public Color RadioButtonColor
		{
			get
			{
				return hJHNp20sfQ;
			}
			set
			{
				hJHNp20sfQ = value;
				this.Invalidate();
			}
		}

		public int TextImageSpace
		{
			get
			{
				return this.MnpNEteyLk;
			}
			set
			{
				// Only a real change repaints, which avoids redundant redraws when the same value
				// is assigned again.
				if (this.MnpNEteyLk != value)
				{
					GImageRadioButton button = this;
					int num;
					// Negative spacing is clamped to zero; for example, -5 is stored as 0.
					if (value >= 0)
					{
						num = value;
					}
					else
					{
						num = 0;
					}
					button.MnpNEteyLk = num;
					this.Invalidate();
				}
			}
		}
	}
}
