using System.Drawing;
using System.Windows.Forms;
using CommonUtility;
using CommonUtility.ProjectInfoManger;

namespace VideoConverter
{
	/// <summary>
	/// The About box opened by the main menu: the product's name and version.
	/// </summary>
	public class FormAbout : FormSkinFramePop
	{
		private Label lbProduct;

		private RoundButton btnOK;

		public FormAbout()
		{
			SuspendLayout();
			lbProduct = new Label
			{
				AutoSize = false,
				TextAlign = ContentAlignment.MiddleCenter,
				Bounds = new Rectangle(10, 50, 340, 60),
				Text = AppInfo.ProductName + " " + AppInfo.Version
			};
			btnOK = new RoundButton
			{
				Bounds = new Rectangle(130, 130, 100, 30),
				TextStr = LangHelper.GetLang("BtnOk", "OK"),
				DialogResult = DialogResult.OK
			};
			// RoundButton does not hand its DialogResult to the form on a click, as Button does.
			btnOK.Click += (sender, e) => DialogResult = DialogResult.OK;
			ClientSize = new Size(360, 180);
			StartPosition = FormStartPosition.CenterParent;
			Text = AppInfo.ProductName;
			Controls.Add(lbProduct);
			Controls.Add(btnOK);
			AcceptButton = btnOK;
			ResumeLayout(false);
		}
	}
}
