using System.Windows.Forms;

namespace VideoConverter;

/// <summary>
/// Status bar of the download tab, which has no page in this program; FormMain only places it.
/// </summary>
public class DownloadStatusBar : Control
{
}
