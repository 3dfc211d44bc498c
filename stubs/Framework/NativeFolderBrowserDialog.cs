// Stand-in for the maker's UI library (Framework): NativeFolderBrowserDialog, the folder picker of
// the Add folder command. It shows the standard folder dialog; SelectedPaths holds the chosen folder.
using System.Windows.Forms;

namespace Framework
{
    public static class NativeFolderBrowserDialog
    {
        public static string SelectedPath { get; set; }

        public static string[] SelectedPaths => string.IsNullOrEmpty(SelectedPath) ? new string[0] : new[] { SelectedPath };

        public static DialogResult ShowDialog()
        {
            using (var dialog = new FolderBrowserDialog { SelectedPath = SelectedPath ?? string.Empty })
            {
                DialogResult result = dialog.ShowDialog();
                SelectedPath = result == DialogResult.OK ? dialog.SelectedPath : string.Empty;
                return result;
            }
        }
    }
}
