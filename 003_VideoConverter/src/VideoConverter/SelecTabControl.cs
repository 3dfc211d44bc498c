using System;
using System.Windows.Forms;

namespace VideoConverter
{
	/// <summary>
	/// Base of the main window's tab tiles: a control that is selected or not, and hovered or not.
	/// </summary>
	public class SelecTabControl : UserControl
	{
		private bool isSelected;

		private bool isHovered;

		public SelecTabControl()
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
		}

		public bool IsSelected
		{
			get { return isSelected; }
			set
			{
				if (isSelected != value)
				{
					isSelected = value;
					OnIsSelectedChanged();
				}
			}
		}

		/// <summary>
		/// While set, a click raises no TSelected.
		/// </summary>
		public bool SuspendTeSelected { get; set; }

		/// <summary>
		/// Raised when the user clicks the tile to select it.
		/// </summary>
		public event EventHandler TSelected;

		public bool IsHovered
		{
			get { return isHovered; }
		}

		protected virtual void OnIsSelectedChanged()
		{
			Invalidate();
		}

		protected override void OnClick(EventArgs e)
		{
			base.OnClick(e);
			if (!SuspendTeSelected)
			{
				TSelected?.Invoke(this, e);
			}
		}

		protected override void OnMouseEnter(EventArgs e)
		{
			isHovered = true;
			Invalidate();
			base.OnMouseEnter(e);
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			isHovered = false;
			Invalidate();
			base.OnMouseLeave(e);
		}
	}
}
