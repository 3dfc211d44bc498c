using System;
using System.IO;
using System.Windows.Forms;
using Microsoft.Win32;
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

	/// <summary>
	/// "Run at start-up" ticked and OK writes the user's Run entry; cleared and OK removes it. The
	/// registry is the user's own (Mono keeps it under $HOME), so what the test adds goes again.
	/// </summary>
	[Fact]
	public void RunAtStartupWritesAndRemovesTheRunEntry()
	{
		TestApp.Start();
		const string run = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Run";
		string name = CommonUtility.ProjectInfoManger.AppInfo.ProductName;
		// The first key of the path that is missing now: the test deletes it, with what it holds, at the end.
		string firstMissing = null, path = null;
		foreach (string part in run.Split('\\'))
		{
			path = path == null ? part : path + "\\" + part;
			using (RegistryKey key = Registry.CurrentUser.OpenSubKey(path))
				if (key == null)
				{
					firstMissing = path;
					break;
				}
		}
		object before = Registry.GetValue(@"HKEY_CURRENT_USER\" + run, name, null);
		try
		{
			SaveRunAtStartup(true);
			Assert.Equal(System.Windows.Forms.Application.ExecutablePath, Registry.GetValue(@"HKEY_CURRENT_USER\" + run, name, null));
			SaveRunAtStartup(false);
			Assert.Null(Registry.GetValue(@"HKEY_CURRENT_USER\" + run, name, null));
		}
		finally
		{
			if (firstMissing != null)
				Registry.CurrentUser.DeleteSubKeyTree(firstMissing);
			else if (before != null)
				Registry.SetValue(@"HKEY_CURRENT_USER\" + run, name, before);
		}
	}

	private static void SaveRunAtStartup(bool run)
	{
		using (var form = new FormSetting())
		{
			form.Show();
			TestApp.Find<SettingGeneralPage>(form).chkRunStartup.Checked = run;
			((IButtonControl)TestApp.Find<RoundButton>(form, "btnOK")).PerformClick();
		}
	}
}
