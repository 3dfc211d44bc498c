// Stand-in for the missing control library "Controls.GControl": a skinnable owner-drawn combo box.
// Written from the callers in VideoConverter (ImageComboBox, ImageComboBoxSubtitleStyles); only the members they use.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Framework.Extension;

namespace Controls.GControl
{
	public class GComboBox<T> : ComboBox
	{
		public class SelectedItemChangedEventArgs<U> : EventArgs
		{
			public SelectedItemChangedEventArgs(U oldValue, U newValue) { OldValue = oldValue; NewValue = newValue; }

			public U OldValue { get; }
			public U NewValue { get; }
		}

		private T lastSelected;

		public GComboBox()
		{
			DrawMode = DrawMode.OwnerDrawFixed;
			DropDownStyle = ComboBoxStyle.DropDownList;
		}

		public event EventHandler<SelectedItemChangedEventArgs<T>> SelectedItemChanged;
		public event EventHandler TextBoxValidated;

		public new T SelectedItem
		{
			get { return base.SelectedItem is T t ? t : default(T); }
			set { base.SelectedItem = value; }
		}

		public string PromptText { get; set; }
		public Image Image { get; set; }
		public Image ArrowImage { get; set; }
		public ContentAlignment ImageAlign { get; set; }
		public ContentAlignment TextAlignment { get; set; } = ContentAlignment.MiddleLeft;
		public ContentAlignment TextAlign { get => TextAlignment; set => TextAlignment = value; }
		public bool ButtonVisible { get; set; } = true;
		public bool DrawBorder { get; set; }
		public bool CloseOnDoubleClick { get; set; }
		public bool Disabled { get; set; }
		public Color BorderColor { get; set; }
		public AnchorStyles BorderSides { get; set; }
		public ArcRadiusF CornerRadius { get; set; }
		public ArcRadiusF CornerRadiusDropDown { get; set; }
		public Color HoverBackColor { get; set; }
		public Color HoverBorderColor { get; set; }
		public Color HoverForeColor { get; set; }
		public Color HoverButtonColor { get; set; }
		public Color OnHoverBackColor { get; set; }
		public Color OnHoverBorderColor { get; set; }
		public Color OnHoverForeColor { get; set; }
		public Color PromptBackColor { get; set; }
		public Color PromptBorderColor { get; set; }
		public Color PromptForeColor { get; set; }
		public Color DisabledBackColor { get; set; }
		public Color DisabledForeColor { get; set; }
		public Color IconBackColor { get; set; }
		public Color IconForeColor { get; set; }
		public Color DropDownBackColor { get; set; }
		public Image DropDownBackgroundImage { get; set; }
		public Color DropDownBorderColor { get; set; }
		public Color DropDownForeColor { get; set; }
		public Color DropDownHoverBackColor { get; set; }
		public Color DropDownHoverForeColor { get; set; }
		public Color DropDownSelectedBackColor { get; set; }
		public Color DropDownSelectedForeColor { get; set; }
		public Image DropDownSelectedImage { get; set; }
		// The state-colour vocabulary of the designer helpers.
		public Color NormalBackColor { get; set; }
		public Color NormalBorderColor { get; set; }
		public Color NormalForeColor { get; set; }
		public Image NormalImage { get; set; }
		public Color DownBackColor { get; set; }
		public Color DownBorderColor { get; set; }
		public Color DownForeColor { get; set; }
		public Image DownImage { get; set; }
		public Image HoverImage { get; set; }
		public Color DisableBackColor { get; set; }
		public Color DisableBorderColor { get; set; }
		public Color DisableForeColor { get; set; }
		public Image DisableImage { get; set; }
		public Color NormalBackColorDropDown { get; set; }
		public Color NormalBorderColorDropDown { get; set; }
		public Color NormalForeColorDropDown { get; set; }
		public Color HoverBackColorDropDown { get; set; }
		public Color HoverBorderColorDropDown { get; set; }
		public Color HoverForeColorDropDown { get; set; }
		public Color DownBackColorDropDown { get; set; }
		public Color DownBorderColorDropDown { get; set; }
		public Color DownForeColorDropDown { get; set; }

		protected override void OnSelectedIndexChanged(EventArgs e)
		{
			base.OnSelectedIndexChanged(e);
			var current = SelectedItem;
			var old = lastSelected;
			lastSelected = current;
			if (!Equals(old, current)) SelectedItemChanged?.Invoke(this, new SelectedItemChangedEventArgs<T>(old, current));
		}

		protected override void OnValidated(EventArgs e)
		{
			base.OnValidated(e);
			TextBoxValidated?.Invoke(this, e);
		}

		// A transparent colour, as the designers give ForeColor, counts as unset.
		private static Color Pick(Color value, Color fallback) => value.IsEmpty || value.A == 0 ? fallback : value;

		/// <summary>Draws an item (or the closed box) with the drop-down colours; the prompt text stands in for no selection.</summary>
		protected override void OnDrawItem(DrawItemEventArgs e)
		{
			bool edit = (e.State & DrawItemState.ComboBoxEdit) != 0;
			bool selected = (e.State & DrawItemState.Selected) != 0 && !edit;
			bool enabled = Enabled && !Disabled;
			Color back = !enabled ? Pick(DisabledBackColor, BackColor) : selected ? Pick(DropDownSelectedBackColor, SystemColors.Highlight) : edit ? BackColor : Pick(DropDownBackColor, BackColor);
			Color fore = !enabled ? Pick(DisabledForeColor, SystemColors.GrayText) : selected ? Pick(DropDownSelectedForeColor, SystemColors.HighlightText) : edit ? Pick(ForeColor, Color.White) : Pick(DropDownForeColor, Pick(ForeColor, Color.White));
			string text = e.Index >= 0 && e.Index < Items.Count ? GetItemText(Items[e.Index]) : PromptText;
			if (e.Index < 0 && !PromptForeColor.IsEmpty) fore = PromptForeColor;
			using (var b = new SolidBrush(back)) e.Graphics.FillRectangle(b, e.Bounds);
			var bounds = e.Bounds;
			if (selected && DropDownSelectedImage != null)
			{
				e.Graphics.DrawImage(DropDownSelectedImage, bounds.Left + 2, bounds.Top + (bounds.Height - DropDownSelectedImage.Height) / 2, DropDownSelectedImage.Width, DropDownSelectedImage.Height);
				bounds = Rectangle.FromLTRB(bounds.Left + DropDownSelectedImage.Width + 4, bounds.Top, bounds.Right, bounds.Bottom);
			}
			TextRenderer.DrawText(e.Graphics, text ?? string.Empty, Font, bounds, fore, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.Left);
		}
	}
}
