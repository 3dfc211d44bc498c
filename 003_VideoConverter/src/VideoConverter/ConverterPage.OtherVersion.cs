/*
 * Lets the converter page pick a profile from a popup menu built from the shared profile boxes,
 * add dropped files to its list on a background thread, and open a conversion window. The main
 * form stays disabled while that window is open.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using AssemConverter;
using Utils;
namespace VideoConverter
{
	public partial class ConverterPage
	{
		private void OnLoad(object sender, EventArgs e)
		{
			var popupMenu = new PopupEx(this.components);
			popupMenu.Items.AddRange(ConverterManager.Instance.ProfileBoxList);
            popupMenu.ItemClicked += (o, eventArgs) =>
            {
                // Only items hosting a ProfileBox change the current profile.
                var profileBox = (eventArgs.ClickedItem as ToolStripControlHost)?.Control as ProfileBox;
                if (profileBox != null)
                    ConverterManager.Instance.CurProfile = profileBox.CurProfile;

                popupMenu.Close();

                // Runs even when the clicked item is not a ProfileBox and no profile changed.
                LastConvertOptionChanged();
            };
		}

		/// <summary>
		/// 拖拽文件添加到列表
		/// </summary>
		private void OnDragDrop(object sender, DragEventArgs e)
		{
			var paths = (string[])e.Data.GetData(DataFormats.FileDrop);

			new Thread(() =>
			{
				// Each drop polls every 100 ms until an earlier drop has finished adding, so
				// batches are added one after another.
				while (isAddingFiles)
					Thread.Sleep(100);
				isAddingFiles = true;
				AddFiles(paths);
				isAddingFiles = false;
			})
			{ IsBackground = true }.Start();
		}

        public void AddItem(string path)
        {
            // Runs on the UI thread because files are added from the drop thread. Adding an item
            // hides the empty-list prompt and shows the list.
            this.Invoke(new Action(() =>
            {
                lbAddFileMiddle.Visible = false;
                btnAddFileMiddle.Visible = false;
                ConvertPage.Visible = true;
                this.ConvertPage.AddItem(path);
            }));
        }

		protected override void StartConvert()
		{
			Form mainForm = MainForm.Instance;
			// The status window opens while a conversion is running; otherwise the options window
			// opens.
			var form = OwnerConvert.OwnerConverter.IsConverting
				? (Form)new ConverterStatusForm()
				: new ConverterOptionsForm(null);
			// Re-enables the main form, which is disabled right after Show.
			form.FormClosed += (o, args) => {
				mainForm.Enabled = true;
			};
		    form.Show();
            mainForm.Enabled = false;
		}
	}
}
