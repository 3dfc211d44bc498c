/*
 * Event handlers for a page that queues media files for conversion and reflects conversion
 * progress. Files arrive through the open dialog or by drag-and-drop; each path filters them by
 * extension against the dialog's filter text and then passes them to OpenFilesProc.
 * ConvertState_Changed runs on the page's thread and locks or unlocks the controls. It also sets
 * each queued item's state from the manager's IsConverting and IsSuccess flags, and then may run
 * the finish task, show a prompt and open the output folder. The player, trim and edit dialogs
 * work on the selected item's task and then redraw that item.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Reactive;
using System.Reactive.Linq;
using System.Reactive.Concurrency;
using System.Reactive.Subjects;
using AConvertImages;
using AssemConverter;
using CommonUtility;

namespace VideoConverter
{
	public partial class ConverterPage : MainPage
	{
		private void BtnAddFile_Click(object sender, EventArgs e)
		{
			BtnAddFile.Clicked();
		}
		private void ConvertState_Changed(object sender, EventArgs e)
		{
			// The manager raises this on the converting thread; the page is updated on its own thread.
			if(InvokeRequired)
			{
				Invoke(new EventHandler(ConvertState_Changed), sender, e);
				return;
			}
			// Set only when an item ends as ConvertSuccessful or ConvertFailed; items returned to
			// Valid do not trigger the finish task.
			bool haveValidItem = false;

			if(ConverterManager.IsConverting)
			{
				BtnAddFile.Enabled = false;
				BtnEdit.Enabled = false;
				btnBrowse.Enabled = false;
				btnProfile.Enabled = false;
				btnSettings.Enabled = false;
				UcSwitchMerge.Enabled = false;
				txtSaveto.Enabled = false;

				ConvertPage.SelectedItem = null;
				btnConvert.Image = AConvert.Image_Stop;

				// At start, every item whose task source checks out is shown as Waiting, whatever
				// state it had before.
				foreach(var item in ConvertPage.ItemsList)
				{
					if(item.VerifyTaskSource())
					{
						item.TaskItem_.ConvertState = TaskItem.TaskState.Waiting;
					}
				}
			}
			else
			{
				BtnAddFile.Enabled = true;
				BtnEdit.Enabled = true;
				btnBrowse.Enabled = true;
				btnProfile.Enabled = true;
				btnSettings.Enabled = true;
				UcSwitchMerge.Enabled = true;
				txtSaveto.Enabled = true;

				btnConvert.Image = AConvert.Image_Convert;
				// The button starts the next batch again (BtnConvert_Click reads the Tag).
				btnConvert.Tag = 0;

				// Re-runs the selection handler with the current selection so the controls tied to
				// the selected item match it again.
				ConvertPage_SelectedItemChanged(ConvertPage, null);

				foreach(var item in ConvertPage.ItemsList)
				{
					if(!item.VerifyTaskSource())continue;

					// IsSuccess is one flag for the whole run. For example, with three items where
					// one failed and IsSuccess is false, the failed item keeps ConvertFailed and
					// the other two go back to Valid.
					if(ConverterManager.IsSuccess)
					{
						item.TaskItem_.ConvertState = TaskItem.TaskState.ConvertSuccessful;
						haveValidItem = true;
					}
					else if(item.TaskItem_.ConvertState != TaskItem.TaskState.ConvertFailed)
					{
						item.TaskItem_.ConvertState = TaskItem.TaskState.Valid;
					}
					else
					{
						// The state is unchanged here; this branch exists so that a failed item
						// still counts toward the finish task.
						item.TaskItem_.ConvertState = TaskItem.TaskState.ConvertFailed;
						haveValidItem = true;
					}
				}
			}

			ConvertPage.Refresh();

			if(haveValidItem)
				FormMain.ConvertFinishTask();

			// The completion prompt and output folder are only for the stopped state; a press that
			// leaves conversion running, or a finish task that closed the program, returns here.
			if(ConverterManager.IsConverting || IsDisposed)
				return;

			if(ConverterConfig.PromptOnComplete)
			{
				// The count is every item in the list, including any that failed or were skipped.
				string text = string.Format("Conversion completed!\r\n{0} Video(s) converted", ConvertPage.ItemsList.Count);
				FormMsgBox.Show(this.FindForm(), text, "Conversion Completed", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			if(ConverterManager.IsSuccess && ConverterConfig.OpenOnComplete)
			{
				Process.Start("explorer.exe", ConverterConfig.OutputDir);
			}
		}
		private void BtnSettings_Click(object sender, EventArgs e)
		{
			Form owner = this.FindForm();
			if(owner == null)
				return;

			// The dialog edits copies of the current profile and quality, which are written back
			// only when it returns OK.
			FormSettingPreset frm = new FormSettingPreset();
			frm.CurProfile = ConverterManager.Instance.CurProfile;
			frm.Quality = ConverterManager.Quality;
			try
			{
				// The owner form is disabled while the dialog is open. It is re-enabled both when
				// the dialog closes and again after the finally block, so an early close still
				// leaves it usable.
				frm.FormClosed += (s, args) => owner.Enabled = true;
				owner.Enabled = false;

				DialogResult drs = frm.ShowDialog(owner);
				if(drs == DialogResult.OK)
				{
					ConverterManager.Quality = frm.Quality;
					ConverterManager.Instance.CurProfile = frm.CurProfile;
				}
			}
			finally
			{
				if(frm!=null)
				   frm.Dispose();
			}
			owner.Enabled = true;
		}
		
		private void ConvertPage_DragEnter(object sender, DragEventArgs e)
		{

		}
		private void ConvertPage_DragOver(object sender, DragEventArgs e)
		{
			// Only file drops get a cursor effect; other data gets none.
			if(e.Data.GetDataPresent(DataFormats.FileDrop))
				e.Effect = DragDropEffects.Copy;
		}
		private void ConvertPage_DragDrop(object sender, DragEventArgs e)
		{
			// Drops are ignored while converting or while adding files is disabled.
			if(isConverting)
				return;

			string[] sfiles = ((string[])e.Data.GetData(DataFormats.FileDrop));

			if(!BtnAddFile.Enabled)
			{
				return;
			}

			if(sfiles==null || sfiles.Length <= 0)
				return;

			List<string> filelist = new List<string>();
			string[] files = sfiles;
			// Unsupported files are dropped silently, and if none remain nothing is added.
			foreach(string file in files)
			{
				if(IsSupportedFile(file))
				{
					filelist.Add(file);
				}
			}
			if(filelist.Count <= 0)
			{
				return;
			}
			e.Effect = DragDropEffects.All;
			OpenFilesProc(filelist.ToArray(), true);
		}

		/// <summary>
		/// Dropping on the list follows the same rules as dropping on the page but only sets the
		/// effect. Adding the files is left to the drop handler.
		/// </summary>
		private void ListItems_DragEnter(object sender, DragEventArgs e)
		{
			if(isConverting)
				return;

			string[] sfiles = ((string[])e.Data.GetData(DataFormats.FileDrop));
			if(!BtnAddFile.Enabled)
				return;
			if(sfiles==null || sfiles.Length <= 0)
				return;

			if(HasSupportedFile(sfiles))
				e.Effect = DragDropEffects.All;
		}

		private bool HasSupportedFile(string[] files)
		{
			foreach(string file in files)
			{
				if(IsSupportedFile(file))
					return true;
			}
			return false;
		}

		/// <summary>
		/// Path.GetExtension includes the dot, so the extension needs at least two characters after
		/// it. ".mp4" passes the length test, while ".a" or an empty extension is rejected. The
		/// match is a lowercase substring search in the whole filter string.
		/// </summary>
		private bool IsSupportedFile(string file)
		{
			string ext = Path.GetExtension(file);
			if(ext.Length > 2)
				return dlgOpenFile.Filter.Contains(ext.ToLower());
			return false;
		}

		private void BtnOpenFiles_Click(object sender, EventArgs e)
		{
			// The previous file name is cleared before the dialog opens again.
			dlgOpenFile.FileName = "";
			if(isConverting)
				return;

			// Opens on the first filter entry, the summary of every media type, each time.
			dlgOpenFile.FilterIndex = 1;
			DialogResult result = dlgOpenFile.ShowDialog();
			this.Refresh();
			if(result != DialogResult.OK)
				return;

			OpenFilesProc(dlgOpenFile.FileNames, true);
		}

		private void BtnClear_Click(object sender, EventArgs e)
		{
			// Nothing happens when the list is disabled or empty.
			if(!(ConvertPage.Enabled & ConvertPage.ItemsList.Count > 0))
				return;

			if(ConverterConfig.ConfirmOnDelete)
			{
				if(FormMsgBox.Show(this.FindForm(), "Remove all items from the list?", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
					return;
			}
			ConvertPage.ClearItems();
		}

		private void BtnDelete_Click(object sender, EventArgs e)
		{
			if(!(ConvertPage.Enabled & ConvertPage.ItemsList.Count > 0))
				return;

			if(ConverterConfig.ConfirmOnDelete)
			{
				if(FormMsgBox.Show(this.FindForm(), "Remove the selected item from the list?", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
					return;
			}
			// A missing selection is checked only after the confirmation prompt.
			if(ConvertPage.SelectedItem == null)
				return;

			ConvertPage.DeleteItem(ConvertPage.SelectedItem);
		}

		private void BtnPlay_Click(object sender, EventArgs e)
		{
			ConvertItem item = ConvertPage.SelectedItem;
			if(item == null)
				return;

			// The player is modal; afterwards the selected item is shown again so that any changes
			// made to its task appear.
			FormPlayer player = new FormPlayer();
			player.PlayTask = item.TaskItem_;
			player.ShowDialog();

			ConvertPage.ShowSelectedItem(ConvertPage.SelectedItem);
			this.Refresh();
		}

		private void BtnTrim_Click(object sender, EventArgs e)
		{
			ConvertItem item = ConvertPage.SelectedItem;
			if(item == null)
				return;

			new FormTrim(item.TaskItem_).ShowDialog();

			ConvertPage.ShowSelectedItem(ConvertPage.SelectedItem);
			this.Refresh();
		}
		
		private void BtnEdit_Click(object sender, EventArgs e)
		{
			ConvertItem item = ConvertPage.SelectedItem;
			if(item == null)
				return;

			// The edit dialog opens on its effect tab. item.Updates() runs after it closes and
			// before the item is redrawn.
			FormEdit frm = new FormEdit(item.TaskItem_);
			frm.TabPageSelected = "tabPageEffect";
			frm.ShowDialog();
			item.Updates();

			ConvertPage.ShowSelectedItem(ConvertPage.SelectedItem);
			this.Refresh();
		}


	}//class
}//ns
