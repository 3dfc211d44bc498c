/*
 * Sets up a radio button that draws itself, with its own colors and images for the normal, hover
 * and pressed states, each with a checked variant. The constructor sets the defaults and
 * subscribes handlers for size, padding, text, font, check, focus, enabled, mouse and paint
 * events. The properties store the per-state values for those handlers to read. Only the
 * radio-button colors and the text-image spacing repaint the control when they change.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace VideoConverter
{
	public partial class GImageRadioButton : RadioButton
	{
		public GImageRadioButton()
		{
			this._checkedColor = Color.FromArgb(51, 161, 224);
			this.radioButtonBackColor = Color.Empty;
			this.radioButtonColor = Color.Empty;
			this.AcceptReturn = true;
			this.SetMouseOverBackColor(Color.Transparent);
			this.MouseDownBackColor = Color.Transparent;
			this.MouseDownForeColor = Color.Transparent;
			this.RadioButtonColor = Color.Black;
			this.RadioButtonBackColor = Color.Transparent;
			this.TextImageSpace = 2;
			base.TabStop = false;
			base.Cursor = Cursors.Hand;
			base.AutoCheck = true;
			base.DoubleBuffered = true;
			// Transparent back-color support must be enabled before BackColor is set to
			// Color.Transparent further down, because WinForms throws for a transparent back color
			// when this style is off.
			base.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			base.SetStyle(ControlStyles.Opaque, false);
			base.Margin = Padding.Empty;
			this.Padding = Padding.Empty;
			base.BackColor = Color.Transparent;
			base.ForeColor = SystemColors.ControlText;
			base.BackgroundImageLayout = ImageLayout.Center;
			this.TextAlign = ContentAlignment.MiddleLeft;
			this.TextImageRelation = TextImageRelation.ImageAboveText;
			// One handler instance serves both TextChanged and PaddingChanged (through the
			// delegate below), so a change to the text or the padding takes the same path.
			EventHandler value = new EventHandler(this.TextOrPaddingChangedHandler);
			base.SizeChanged += this.SizeChangedHandler;
			base.PaddingChanged += delegate(object sender, EventArgs e)
			{
				value(sender, e);
			};
			base.CheckedChanged += this.CheckedChangedHandler;
			base.FontChanged += this.FontChangedHandler;
			base.MouseMove += this.MouseMoveHandler;
			base.MouseUp += this.MouseUpHandler;
			base.MouseLeave += this.MouseLeaveHandler;
			base.Leave += this.LeaveHandler;
			base.TextChanged += value;
			base.Paint += this.PaintHandler;
			base.MouseEnter += this.HandleMouseEnter;
			base.MouseDown += this.HandleMouseDown;
			base.EnabledChanged += this.HandleEnabledChanged;
		}

		public Image DownImage
		{
			get
			{
				return downImage;
			}
			set
			{
				downImage = value;
			}
		}

		public Image DownImageChecked
		{
			get
			{
				return downImageChecked;
			}
			set
			{
				downImageChecked = value;
			}
		}

		public Color HoverBackColor
		{
			get
			{
				return hoverBackColor;
			}
			set
			{
				hoverBackColor = value;
			}
		}

		public Color HoverCheckedBackColor
		{
			get
			{
				return hoverCheckedBackColor;
			}
			set
			{
				hoverCheckedBackColor = value;
			}
		}

		public Color HoverForeColor
		{
			get
			{
				return hoverForeColor;
			}
			set
			{
				hoverForeColor = value;
			}
		}

		public Image HoverImage
		{
			get
			{
				return hoverImage;
			}
			set
			{
				hoverImage = value;
			}
		}

		public Image HoverImageChecked
		{
			get
			{
				return hoverImageChecked;
			}
			set
			{
				hoverImageChecked = value;
			}
		}

		private Color MouseDownBackColor
		{
			get
			{
				return mouseDownBackColor;
			}
			set
			{
				mouseDownBackColor = value;
			}
		}

		private Color MouseDownForeColor
		{
			get
			{
				return mouseDownForeColor;
			}
			set
			{
				mouseDownForeColor = value;
			}
		}

		public Color NormalBackColor
		{
			get
			{
				return normalBackColor;
			}
			set
			{
				normalBackColor = value;
			}
		}

		public Color NormalForeColor
		{
			get
			{
				return normalForeColor;
			}
			set
			{
				normalForeColor = value;
			}
		}

		public Image NormalImage
		{
			get
			{
				return normalImage;
			}
			set
			{
				normalImage = value;
			}
		}

		public Image NormalImageChecked
		{
			get
			{
				return normalImageChecked;
			}
			set
			{
				normalImageChecked = value;
			}
		}

		public bool PressOffset
		{
			get
			{
				return pressOffset;
			}
			set
			{
				pressOffset = value;
			}
		}

		/// <summary>
		/// Returning false stops the base control from drawing a focus rectangle. Together with
		/// TabStop being false in the constructor, keyboard focus gets no visible cue.
		/// </summary>
		protected override bool ShowFocusCues
		{
			get
			{
				return false;
			}
		}

		/// <summary>
		/// ContentAlignment.MiddleLeft has the value 16, so this matches the constructor's default,
		/// and the designer leaves TextAlign unserialized while it stays MiddleLeft.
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
		/// Unlike the plain image and color properties above, this setter invalidates, so the new
		/// color shows at once.
		/// </summary>
		public Color RadioButtonBackColor
		{ 
			 get
			{
				return radioButtonBackColor;
			}
			set
			{
				radioButtonBackColor = value;
				this.Invalidate();
			}
		}

		public Color RadioButtonColor
		{
			get
			{
				return radioButtonColor;
			}
			set
			{
				radioButtonColor = value;
				this.Invalidate();
			}
		}

		public int TextImageSpace
		{
			get
			{
				return this.textImageSpace;
			}
			set
			{
				// Unchanged values skip the repaint. Negative values are clamped to zero, so -3 is
				// stored as 0.
				if (this.textImageSpace != value)
				{
					int num;
					if (value >= 0)
					{
						num = value;
					}
					else
					{
						num = 0;
					}
					this.textImageSpace = num;
					this.Invalidate();
				}
			}
		}
	}
}
