using System;
using System.Windows.Forms;

namespace VideoConverter
{
	/// <summary>
	/// Base of the pages of FormSetting: a page loads its values when it is created and saves them on OK.
	/// </summary>
	public class SettingsTabPage : UserControl
	{
		public bool NeedSaveConfig { get; set; }

		// A page that is never shown gets no Load but is still saved on OK, so its values are read
		// as soon as it is placed in the dialog.
		protected override void OnParentChanged(EventArgs e)
		{
			base.OnParentChanged(e);
			if (Parent != null)
			{
				LoadConfigs();
			}
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			UpdateLanguage();
		}

		protected virtual void LoadConfigs()
		{
		}

		public virtual bool SaveConfigs()
		{
			return true;
		}

		public virtual void UpdateLanguage()
		{
		}
	}
}
