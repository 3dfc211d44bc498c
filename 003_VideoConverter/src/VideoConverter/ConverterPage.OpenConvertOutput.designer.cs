namespace VideoConverter
{
    using Microsoft.VisualBasic;
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Linq.Expressions;
    using System.Runtime.CompilerServices;
    using System.Security.Permissions;
    using System.Threading;
    using System.Windows.Forms;
    using CommonUtility;
    using VideoConverter.Controls;

    public partial class ConverterPage : MainPage
    {
        #region 添加新文件

        private void OpenFilesThread(string[] fileNames)
        {
            try
            {
                while (formProgress == null)
                {
                    Thread.Sleep(100);
                    this.Invoke(new Action(Application.DoEvents));
                }

                Thread.Sleep(2000);


                foreach (string fileName in fileNames)
                {
                    if (formProgress != null)
                    {
                        this.Invoke(new Action(() => formProgress.fileName = System.IO.Path.GetFileName(System.IO.Path.GetFileName(fileName))));
                        this.Invoke(new Action(Application.DoEvents));
                    }

                    if (!this.InvokeRequired)
                    {
                        ConvertPage.AddItem(fileName);
                    }
                    else
                    {
                        Action addFileAction = () =>
                        {
                            ConvertPage.AddItem(fileName);
                        };
                        this.Invoke(addFileAction);
                    }
                }
            }
            finally
            {
                if (workerThreads.Contains(Thread.CurrentThread))
                    workerThreads.Remove(Thread.CurrentThread);

                try
                {
                    // The dialog belongs to the UI thread, which checks and closes it once its modal loop runs.
                    this.Invoke(new Action(() =>
                    {
                        if (formProgress != null)
                        {
                            if (formProgress.Visible == true && workerThreads.Count <= 0)
                            {
                                formProgress.Close();
                                formProgress = null;
                            }
                        }
                    }));
                }
                catch (Exception)
                {
                }
            }
        }

        private void OpenFilesProc(string[] fileNames, bool writeThread = true)
        {
            try
            {
                Thread thread = new Thread(new ThreadStart(() => OpenFilesThread(fileNames)));
                workerThreads.Add(thread);
                thread.Start();

                if (writeThread)
                {
                    if (formProgress == null)
                        formProgress = new FormProgress();
                    formProgress.ShowDialog();
                }

                // 文件添加完之后的显示
                this.ConvertPage.ShowSelectedItem(this.ConvertPage.SelectedItem);
            }
            catch (Exception)
            {
            }
        }

        private void OpenFiles(string[] fileNames)
        {
            if (fileNames != null && fileNames.Length > 0)
            {
                OpenFilesProc(fileNames, true);
            }
        }

        #endregion

        #region 转换

        /// <summary>
        /// 开始或停止所有转换
        /// </summary>
        private void BtnConvert_Click(object sender, EventArgs e)
        {
            var btn = sender as ImageButton;
            var converter = new ConverterManager(this);

            var bStart = Convert.ToDouble(btn.Tag) == 0;
            if (bStart == false)
            {
                // 确认提示
                if (ConverterConfig.ConfirmOnStop)
                {
                    if (FormMsgBox.Show(this.FindForm(), lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(364), lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(947), MessageBoxButtons.YesNo,
                            MessageBoxIcon.Question) != DialogResult.Yes)
                        return;
                }

                ConverterManager.Instance.StopConvertAll();
                btn.Tag = 0;
                return;
            }

            if (CommonUtility.ProjectInfoManger.AppInfo.IsRegister == false)
            {
                // 这里打开一个模态对话框
                FormRegister form = new FormRegister();
                form.ShowDialog(this.FindForm());
            }

            bool bMerge = false;
            if (this.ConvertPage.ItemsList.Count() > 1)
            {
                bMerge = UcSwitchMerge.IsOn;
            }

            Thread thr = new Thread(new ThreadStart((() =>
                                                      {
                                                          converter.StartConvert(bMerge);
                                                      })));
            thr.Start();
            btn.Tag = 1;
        }

        #endregion

        #region 输出设置

        /// <summary>
        /// 选择输出目录
        /// </summary>
        private void BtnBrowse_Click(object sender, EventArgs e)
        {
            var folderDlg = new FolderBrowserDialog();
            folderDlg.Description = "";

            if (!string.IsNullOrEmpty(txtSaveto.Text))
                folderDlg.SelectedPath = txtSaveto.Text;

            if (folderDlg.ShowDialog(this) != DialogResult.OK)
                return;

            string path = folderDlg.SelectedPath;
            if (!string.IsNullOrEmpty(path))
            {
                try
                {
                    var di = new DirectoryInfo(path);
                    if (!di.Exists)
                        di.Create();
                }
                catch (Exception)
                {
                }
            }

            txtSaveto.Text = folderDlg.SelectedPath;
            ConverterConfig.OutputDir = folderDlg.SelectedPath;
        }

        private void BtnSaveto_Click(object sender, EventArgs e)
        {
            string dir = ConverterConfig.OutputDir;

            try
            {
                if (!Microsoft.VisualBasic.FileIO.FileSystem.DirectoryExists(dir))
                    FileSystem.MkDir(dir);
            }
            catch (Exception)
            {
            }



            try
            {
                OpenFolderAndSelectFiles(dir, new string[0]);
            }
            catch (Exception)
            {
                if (!Directory.Exists(dir))
                    Interaction.MsgBox(lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(793), MsgBoxStyle.OkOnly, dir);
            }
        }

        /// <summary>
        /// 当手工输入路径时判断路径是否可用
        /// </summary>
        private void TxtSaveto_TextChanged(object sender, EventArgs e)
        {
            var txt = sender as TextBox;
            if (txt == null)
                return;

            try
            {
                var di = new DirectoryInfo(txt.Text);
                new FileIOPermission(FileIOPermissionAccess.AllAccess, di.FullName).Demand();

                bool pathExisted = di.Exists;
                try
                {
                    di.Create();
                }
                finally
                {
                    if (!pathExisted)
                        di.Delete();
                }

                try
                {
                    ConverterConfig.OutputDir = di.FullName;
                }
                catch (Exception)
                {
                }
            }
            catch (Exception)
            {
                // 当权限不足时
            }
        }

        private void TxtSaveto_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\b')
                return;

            // 不接受的字符
            if (System.IO.Path.GetInvalidPathChars().Contains(e.KeyChar))
            {
                e.Handled = true;
            }
        }

        #endregion

        #region 界面加载

        /// <summary>
        /// 初始化主界面控件和数据
        /// </summary>
        private void ConverterPage_Load(object sender, EventArgs e)
        {
            // 选择文件改变时改变按钮显示
            this.ConvertPage.SelectedItemChanged += ConvertPage_SelectedItemChanged;

            // 转换文件数发生变化时
            this.ConvertPage.ControlAdded += ConvertPage_ItemsCountChanged;
            this.ConvertPage.ControlRemoved += ConvertPage_ItemsCountChanged;

            // 转换状态改变时改变按钮的显示
            ConverterManager.ConvertStateChanged += ConvertState_Changed;

            // 添加支持的格式到文件打开对话框
            dlgOpenFile.FileName = "";
            dlgOpenFile.Filter = FileTypes.GetMediasFilter(true);

            // 初始化保存路径
            txtSaveto.Text = ConverterConfig.OutputDir;

            UcSwitchMerge.Enabled = false;
        }

        #region 事件处理

        private void ConvertPage_SelectedItemChanged(object sender, EventArgs e)
        {
        }

        // 控制按钮显示
        private void ConvertPage_ItemsCountChanged(object sender, ControlEventArgs e)
        {
            if (ConvertPage.ItemsList.Count() > 0)
            {
                lbAddFileMiddle.Visible = false;
                btnAddFileMiddle.Visible = false;
                this.ConvertPage.Visible = true;
                btnConvert.Enabled = true;
                this.BtnEdit.Enabled = true;

                if (ConvertPage.ItemsList.Count() == 1)
                    this.Refresh();
            }
            else
            {
                // 没有可转换文件时
                this.ConvertPage.Visible = false;
                lbAddFileMiddle.Visible = true;
                btnAddFileMiddle.Visible = true;

                // 未添加文件时不能转换
                btnConvert.Enabled = false;
                this.BtnEdit.Enabled = false;

                UcSwitchMerge.Enabled = false;
            }

            if (ConvertPage.ItemsList.Count() >= 2)
            {
                UcSwitchMerge.Enabled = true;
            }
            else
            {
                UcSwitchMerge.Enabled = false;
                UcSwitchMerge.IsOn = false;
            }
        }

        #endregion

        #endregion
    }
}
