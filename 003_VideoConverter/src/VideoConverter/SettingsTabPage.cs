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

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			LoadConfigs();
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
