/*
 * UI helpers: a primary screen resolution string, a string trimmer that measures length in UTF-16
 * bytes, and an open-file dialog exposed as an observable that runs on the UI thread.
 */
namespace VideoConverter
{
    using System;
    using System.Linq;
    using System.Reactive.Linq;
    using System.Runtime.CompilerServices;
    using System.Text;
    using System.Threading;
    using System.Threading.Tasks;
    using System.Windows.Forms;
    using CommonUtility;

    public partial class Utils
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Utils()
        {
        }

        public String PCResolution
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Both Width and Height come from the primary screen's full bounds, not its
                // working area.
                return String.Format(lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(a: 42278), Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static String TrimString(String src, Int32 length)
        {
            String text;
            // length counts UTF-16 bytes, two per character; "abcdef" is 12 bytes, so length 8
            // keeps "abcd" and adds the suffix.
            if (Encoding.Unicode.GetByteCount(s: src) > length)
            {
                Char[] array = src.ToCharArray();
                Byte[] bytes = Encoding.Unicode.GetBytes(chars: array);
                text = Encoding.Unicode.GetString(bytes: bytes, index: 0, count: length) + lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(a: 36652);
            }
            else
            {
                // Short strings pass through a byte round trip and come back unchanged, without
                // the suffix.
                Char[] array = src.ToCharArray();
                Byte[] bytes = Encoding.Unicode.GetBytes(chars: array);
                text = Encoding.Unicode.GetString(bytes: bytes);
            }
            return text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IObservable<String[]> GetOpenFilePaths(String filter = null, Boolean multiSelect = true)
        {
            // Defer opens the dialog only on subscription; SubscribeOn runs that subscription on
            // the first open form's thread, so the captured scheduler places the dialog on the UI
            // thread. First throws if no form is open.
            return ControlObservable.SubscribeOn<String[]>(Observable.Defer<String[]>(observableFactory: () => Observable.FromAsync<String[]>(functionAsync: () => Task.Factory.StartNew<String[]>(function: () =>
                {
                    OpenFileDialog dialog = new OpenFileDialog
                    {
                        Filter = filter,
                        Multiselect = multiSelect,
                        CheckFileExists = true
                    };
                    String[] result;
                    // Cancelling yields an empty array rather than null, so subscribers always get
                    // an array.
                    if (dialog.ShowDialog() == DialogResult.OK)
                        result = dialog.FileNames;
                    else
                        result = new String[0];
                    return result;
                }, cancellationToken: CancellationToken.None, creationOptions: TaskCreationOptions.None, scheduler: TaskScheduler.FromCurrentSynchronizationContext()))), Application.OpenForms.OfType<Control>().First<Control>());
        }
    }
}
