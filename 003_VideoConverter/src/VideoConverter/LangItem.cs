using System;
using System.Drawing;
using System.Windows.Forms;

namespace VideoConverter
{
	/// <summary>
	/// One language in FormLanguage's grid: shows its display name, marked when it is the current language.
	/// </summary>
	public class LangItem : Label
	{
		private bool selected;

		public LangItem()
		{
			TextAlign = ContentAlignment.MiddleCenter;
			ForeColor = Color.White;
			Cursor = Cursors.Hand;
		}

		public string LangName { get; set; }

		public string DisplayName
		{
			get { return Text; }
			set { Text = value; }
		}

		public bool Selected
		{
			get { return selected; }
			set
			{
				selected = value;
				BackColor = value ? Color.FromArgb(39, 224, 218) : Color.Transparent;
			}
		}
	}
}
