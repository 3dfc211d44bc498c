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

		public bool IsHovered
		{
			get { return isHovered; }
		}

		protected virtual void OnIsSelectedChanged()
		{
			Invalidate();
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
