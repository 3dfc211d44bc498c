/*
 * A WinForms radio button that holds its own colours and images for the normal, hover, pressed,
 * checked and disabled looks, plus its own Disabled flag kept apart from Enabled. Most properties
 * only store a value, and only CheckedColor and ControlState repaint on change. The Disabled
 * setter does the real work. When the window handle is live, it clears the mouse state, chooses
 * the background image, image and text colour from Checked and Appearance with fallback chains,
 * and repaints. It then raises DisabledChanged.
 */
namespace VideoConverter
{
	using System;
	using System.Drawing;
	using System.Runtime.CompilerServices;
	using System.Threading;
	using System.Windows.Forms;

	public partial class GImageRadioButton : RadioButton
	{
		/// <summary>
		/// Backing delegate for DisabledChanged. The add and remove accessors update it with
		/// compare-and-swap instead of a lock.
		/// </summary>
		private EventHandler _disabledChanged;
		private Color _checkedColor;
		private Color _currMouseOverColor;
		private Color _currMouseDownColor;
		/// <summary>
		/// Current visual state. It is written only through the private ControlState setter, which
		/// repaints when the value changes.
		/// </summary>
		private ControlState _currState;
		/// <summary>
		/// Separate from Control.Enabled, so the control can look disabled while its base enabled
		/// state is left alone.
		/// </summary>
		private bool _disabled;
		private int _radioButtonWidth;
		private bool _acceptReturnKey;
		private bool _acceptSpaceKey;
		private Image _bgDisableCheckedImage;
		private Image _bgDisableImage;
		private Image _bgDownImage;
		private Image _bgHoverCheckedImage;
		private Image _bgHoverImage;
		private Image _bgNormalImage;
		private Color _borderColor;
		private AnchorStyles _borderSides;
		private Color _checkedBackColor;
		private Color _checkedForeColor;
		private Color _disableBackColor;
		private Color _disableCheckedBackColor;
		private Color _disableCheckedForeColor;
		private Color _disableForeColor;
		private Image _disableImage;
		private Image _disableImageChecked;
		private Color _downBackColor;
		private Color _downForeColor;
		private Image _downImage;
		private Image _downImageChecked;
		private Color _hoverBackColor;
		private Color _hoverCheckedBackColor;
		private Color _hoverForeColor;
		private Image _hoverImage;
		private Image _hoverCheckedImage;
		private Color _normalBackColor;
		private Color _normalCheckedBackColor;
		private Color _normalCheckedForeColor;
		private Color _normalBorderColor;
		private Image _normalBackgroundImage;
		private Image _normalCheckedBackgroundImage;
		private bool _mouseDown;

		public event EventHandler DisabledChanged
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			add
			{
				// Lock-free subscribe: read the list, build a combined list, and swap it in only
				// if the field still holds what was read. If another thread changed the field in
				// between, CompareExchange returns the newer value and the loop retries with it.
				EventHandler _disabledChangedEventHandler = this._disabledChanged;
				EventHandler _disabledChangedEventHandler_Assumed;
				do
				{
					_disabledChangedEventHandler_Assumed = _disabledChangedEventHandler;
					EventHandler value2 = (EventHandler)Delegate.Combine(_disabledChangedEventHandler_Assumed, value);
					_disabledChangedEventHandler = Interlocked.CompareExchange<EventHandler>(ref this._disabledChanged, value2, _disabledChangedEventHandler_Assumed);
				}
				while (_disabledChangedEventHandler != _disabledChangedEventHandler_Assumed);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			remove
			{
				// Same compare-and-swap retry loop as add, using Delegate.Remove. Removing a
				// handler that was never added leaves the list as it was.
				EventHandler _disabledChangedEventHandler = this._disabledChanged;
				EventHandler _disabledChangedEventHandler_Assumed;
				do
				{
					_disabledChangedEventHandler_Assumed = _disabledChangedEventHandler;
					EventHandler value2 = (EventHandler)Delegate.Remove(_disabledChangedEventHandler_Assumed, value);
					_disabledChangedEventHandler = Interlocked.CompareExchange<EventHandler>(ref this._disabledChanged, value2, _disabledChangedEventHandler_Assumed);
				}
				while (_disabledChangedEventHandler != _disabledChangedEventHandler_Assumed);
			}
		}

		public bool AcceptReturn
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._acceptReturnKey;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._acceptReturnKey = value;
			}
		}

		public bool AcceptSpace
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._acceptSpaceKey;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._acceptSpaceKey = value;
			}
		}

		public Image BackgroundDisableCheckedImage
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._bgDisableCheckedImage;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._bgDisableCheckedImage = value;
			}
		}

		public Image BackgroundDisableImage
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._bgDisableImage;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._bgDisableImage = value;
			}
		}

		public Image BackgroundDownImage
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._bgDownImage;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._bgDownImage = value;
			}
		}

		public Image BackgroundHoverCheckedImage
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._bgHoverCheckedImage;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._bgHoverCheckedImage = value;
			}
		}

		public Image BackgroundHoverImage
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._bgHoverImage;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._bgHoverImage = value;
			}
		}

		public Image BackgroundNormalImage
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._bgNormalImage;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._bgNormalImage = value;
			}
		}

		public Color BorderColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._borderColor;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._borderColor = value;
			}
		}

		public AnchorStyles BorderSides
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._borderSides;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._borderSides = value;
			}
		}

		private Color CheckedBackColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._checkedBackColor;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._checkedBackColor = value;
			}
		}

		/// <summary>
		/// Unlike the other colour setters, this one calls Invalidate, so a new checked colour
		/// shows at once.
		/// </summary>
		public Color CheckedColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._checkedColor;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._checkedColor = value;
				this.Invalidate();
			}
		}

		public Color CheckedForeColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._checkedForeColor;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._checkedForeColor = value;
			}
		}

		/// <summary>
		/// The setter is private, so the state changes only from inside the class. The equality
		/// check stops repeated assignments of the same state from causing extra repaints.
		/// </summary>
		public ControlState ControlState
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._currState;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			private set
			{
				if (this._currState != value)
				{
					this._currState = value;
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Shows a hand cursor over the control unless Cursor is set explicitly.
		/// </summary>
		protected override Cursor DefaultCursor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return Cursors.Hand;
			}
		}

		/// <summary>
		/// Ratio is fixed at 1, so this is Convert.ToInt32(13f * 1) = 13 pixels.
		/// </summary>
		protected int DefaultRadioButtonWidth
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				float ratio = 1f;
				return Convert.ToInt32((float)(13f * ratio));
			}
		}

		public Color DisableBackColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._disableBackColor;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._disableBackColor = value;
			}
		}

		public Color DisableCheckedBackColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._disableCheckedBackColor;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._disableCheckedBackColor = value;
			}
		}

		public Color DisableCheckedForeColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._disableCheckedForeColor;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._disableCheckedForeColor = value;
			}
		}

		/// <summary>
		/// The setter does not compare against the old value, so assigning the same value again
		/// still restyles the control and raises DisabledChanged.
		/// </summary>
		public bool Disabled
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._disabled;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._disabled = value;
				// Restyling and the synthetic mouse events need a live, undisposed handle. Before
				// the handle exists, or while disposing, only the flag is stored and the event is
				// raised.
				if (base.IsHandleCreated && !base.IsDisposed && !base.Disposing)
				{
					if (value)
					{
						// On disabling, a MouseUp and a MouseLeave are fed in at the cursor's
						// current position with the current buttons. This drops any pressed or
						// hover look before the disabled look is applied.
						Point mouseLocation = Control.MousePosition;
						this.OnMouseUp(new MouseEventArgs(Control.MouseButtons, 1, mouseLocation.X, mouseLocation.Y, 0));
						this.OnMouseLeave(new MouseEventArgs(Control.MouseButtons, 1, mouseLocation.X, mouseLocation.Y, 0));
					}
					// Button appearance draws itself from images, so they are swapped here. The
					// classic glyph appearance only needs its state reset to Normal.
					if (base.Appearance == Appearance.Button)
					{
						if (this.Disabled)
						{
							if (base.Checked)
							{
								// Fallback chain, most specific first. For example, disabled and
								// checked with only BackgroundDisableImage set uses that image.
								// With none of the three set, the result is BackgroundNormalImage,
								// which may itself be null.
								this.BackgroundImage = this.BackgroundDisableCheckedImage ?? this.BackgroundDisableImage ?? this.BackgroundNormalImage;
							}
							else
							{
								this.BackgroundImage = this.BackgroundDisableImage ?? this.BackgroundNormalImage;
							}
						}
						else if (base.Checked)
						{
							// An enabled, checked button shows the pressed background so the
							// selection looks held down.
							this.BackgroundImage = this.BackgroundDownImage ?? this.BackgroundNormalImage;
						}
						else
						{
							this.BackgroundImage = this.BackgroundNormalImage;
						}
						if (this.Disabled)
						{
							if (base.Checked)
							{
								// Foreground image for disabled and checked: the disabled-checked
								// image, then the checked image, then the plain image.
								this.Image = this.DisableImageChecked ?? this.NormalImageChecked ?? this.NormalImage;
							}
							else
							{
								this.Image = this.DisableImage ?? this.NormalImage;
							}
						}
						else if (base.Checked)
						{
							// Enabled and checked uses the checked image when one is set,
							// otherwise the plain image.
							this.Image = this.NormalImageChecked ?? this.NormalImage;
						}
						else
						{
							this.Image = this.NormalImage;
						}
					}
					else
					{
						this.ControlState = ControlState.Normal;
					}
					// Text colour is managed only when NormalForeColor is set. An empty
					// NormalForeColor leaves ForeColor untouched.
					if (!this.NormalForeColor.IsEmpty)
					{
						Color color;
						if (this.Disabled)
						{
							// Precedence example: disabled and checked with
							// DisableCheckedForeColor empty and DisableForeColor set gives
							// DisableForeColor. If both are empty, the result is NormalForeColor.
							if (base.Checked && !this.DisableCheckedForeColor.IsEmpty)
							{
								color = this.DisableCheckedForeColor;
							}
							else if (this.DisableForeColor.IsEmpty)
							{
								color = this.NormalForeColor;
							}
							else
							{
								color = this.DisableForeColor;
							}
						}
						else if (base.Checked && !this.CheckedForeColor.IsEmpty)
						{
							color = this.CheckedForeColor;
						}
						else
						{
							color = this.NormalForeColor;
						}
						this.ForeColor = color;
					}
					// Forces one repaint after the images and colours have changed.
					this.Invalidate();
				}
				// Copies the delegate to a local first, so a handler removed on another thread
				// between the null check and the call cannot cause a null invoke.
				EventHandler disabledChangedEvent = this._disabledChanged;
				if (disabledChangedEvent != null)
				{
					disabledChangedEvent(this, EventArgs.Empty);
				}
			}
		}

		/// <summary>
		/// Used by the Disabled setter for unchecked, or checked without its own colour, disabled
		/// text. An empty value falls back to NormalForeColor.
		/// </summary>
		public Color DisableForeColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._disableForeColor;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._disableForeColor = value;
			}
		}

		/// <summary>
		/// Disabled, unchecked foreground image. When it is null, the Disabled setter uses
		/// NormalImage.
		/// </summary>
		public Image DisableImage
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._disableImage;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._disableImage = value;
			}
		}

		/// <summary>
		/// First choice for the image of a checked button while Disabled is true.
		/// </summary>
		public Image DisableImageChecked
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._disableImageChecked;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._disableImageChecked = value;
			}
		}

		/// <summary>
		/// Only stored here. Changing it does not repaint the control.
		/// </summary>
		public Color DownBackColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._downBackColor;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._downBackColor = value;
			}
		}

		public Color DownForeColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._downForeColor;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this._downForeColor = value;
			}
		}
	}
}
