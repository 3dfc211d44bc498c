using System;
using System.IO;
using System.Windows.Forms;
using VideoConverter;
using Xunit;

namespace VideoConverterTests;

public class SettingsTests
{
	/// <summary>
	/// FormSetting's OK writes the convert page's output folder and threads and the general page's
	/// choice; the next start reads them back from the files.
	/// </summary>
	[Fact]
	public void OkSavesSettingsThatTheNextLoadReadsBack()
	{
		TestApp.Start();
		string outDir = Path.Combine(TestApp.Root, "settings-out");
		using (var form = new FormSetting())
		{
			form.Show();
			var convertPage = TestApp.Find<SettingConvertPage>(form);
			convertPage.txtOutFolderConvert.Text = outDir;
			convertPage.numUseProcessors.Value = 1;
			TestApp.Find<SettingGeneralPage>(form).chkConfirmClose.Checked = false;
			((IButtonControl)TestApp.Find<RoundButton>(form, "btnOK")).PerformClick();
			Assert.Equal(DialogResult.OK, form.DialogResult);
		}

		ConverterConfig.OutputDir = Path.GetTempPath();
		ConverterConfig.UseProcessorsNum = 1f;
		AppSettings.ConfirmOnClose = true;
		ConverterConfig.Load();
		AppSettings.Load();

		Assert.Equal(outDir, ConverterConfig.OutputDir);
		Assert.True(Directory.Exists(outDir));
		Assert.Equal(1f / Environment.ProcessorCount, ConverterConfig.UseProcessorsNum, 3);
		Assert.False(AppSettings.ConfirmOnClose);
	}
}
