/*
 * Provides static helpers that each take their targets as object, cast them to a concrete
 * WinForms, drawing, threading, collection or library type, and perform one property access,
 * method call, event subscription or base-class call. Each helper is marked NoInlining, so it
 * stays a separate call rather than being folded into its caller. The private Base* instance
 * methods give these static helpers a way to run the UserControl implementation of OnLoad,
 * OnPaintBackground and the mouse handlers for a given ConvertItem. Every cast is a plain runtime
 * cast, so a wrongly typed argument throws InvalidCastException, while a null argument passes the
 * cast and then throws NullReferenceException on member access or invocation. The nested
 * AudioHistoryRemover holds a TaskItem and removes one ProfileAudio entry from that task's
 * AudiosHistory.
 */
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.IO;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using VideoConverter.ProfileManager;
using CommonUtility;
using Framework.Extension;

namespace VideoConverter
{
    public partial class ConvertItem : UserControl
    {
        /// <summary>
        /// The argument is cast to ConvertItem rather than Control because SetStyle is protected,
        /// and code inside ConvertItem may call it only through a ConvertItem-typed reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlStyle(object control, ControlStyles style, bool value)
        {
            ((ConvertItem)control).SetStyle(style, value);
        }

        /// <summary>
        /// The cast is to UserControl because BorderStyle is declared on UserControl, not on the
        /// Control base class.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetBorderStyle(object control, BorderStyle value)
        {
            ((UserControl)control).BorderStyle = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPadding(object control, Padding value)
        {
            ((Control)control).Padding = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetHeight(object control, int value)
        {
            ((Control)control).Height = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetWidth(object control, int value)
        {
            ((Control)control).Width = value;
        }

        /// <summary>
        /// Thread.Start can be called only once per Thread object; a second call throws
        /// ThreadStateException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void StartThread(object thread)
        {
            ((Thread)thread).Start();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddLanguageChangedHandler(object handler)
        {
            // LanguageChanged is static, so the handler and its target stay reachable for as long
            // as the subscription remains.
            LangHelper.LanguageChanged += (LangHelper.LangChangedEventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPictureImage(object pictureBox, object image)
        {
            ((PictureBox)pictureBox).Image = (Image)image;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static double RoundValue(double value)
        {
            // Math.Round without a MidpointRounding argument rounds ties to the even neighbour:
            // 2.5 gives 2 and 3.5 gives 4.
            return Math.Round(value);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetLocalizedText(object key, object defaultText)
        {
            // Both arguments must be strings. The lookup is done entirely by LangHelper.GetLang,
            // and its result is returned boxed as object.
            return LangHelper.GetLang((string)key, (string)defaultText);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ConvertDoubleToString(double value)
        {
            // Uses the Visual Basic runtime conversion, not double.ToString.
            return Conversions.ToString(value);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ConcatStrings(object first, object second)
        {
            // C# concatenation treats a null operand as an empty string, so null plus "x" gives
            // "x" instead of throwing.
            return (string)first + (string)second;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object FormatString(object format, object args)
        {
            // args must be an actual object[]. string.Format throws FormatException when a
            // placeholder index exceeds the array, so "{0} of {1}" with a one-element array fails.
            return string.Format((string)format, (object[])args);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetFont8()
        {
            return Fonts.Font8;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlFont(object control, object font)
        {
            ((Control)control).Font = (Font)font;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Color ParseHtmlColor(object html)
        {
            // Accepts HTML colour text such as "#FF0000", which yields pure red.
            return ColorTranslator.FromHtml((string)html);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetWidth(object control)
        {
            return ((Control)control).Width;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetHeight(object control)
        {
            return ((Control)control).Height;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedState()
        {
            // Returns whatever DataProviders.ProviderFacade.tmQnyYWW3v yields, typed as object.
            // The same pattern applies to every Get*Shared* helper below, so callers must cast the
            // result themselves.
            return DataProviders.ProviderFacade.tmQnyYWW3v();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedConfig()
        {
            return DataProviders.ProviderFacade.tRnnWON6yQ();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedCache()
        {
            return DataProviders.ProviderFacade.SwSndTne8Q();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetParentControl(object control, object parent)
        {
            ((Control)control).Parent = (Control)parent;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedOptions()
        {
            return DataProviders.ProviderFacade.NabH9qmWUY();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedSession()
        {
            return DataProviders.ProviderFacade.BguHEvIBsi();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedContext()
        {
            return DataProviders.ProviderFacade.RyVHSV4pwe();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedRegistry()
        {
            return DataProviders.ProviderFacade.gx9Hek2sbE();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedCatalog()
        {
            return DataProviders.ProviderFacade.wqQHr91T54();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedResources()
        {
            return DataProviders.ProviderFacade.kc5Hyh8ynP();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedLocale()
        {
            return DataProviders.ProviderFacade.aNqnaOPyOW();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedFormats()
        {
            return DataProviders.ProviderFacade.sGEnuVsdVD();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedPresets()
        {
            return DataProviders.ProviderFacade.EpSnTRiU5i();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedProfiles()
        {
            return DataProviders.ProviderFacade.d5enFrSN1j();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedDevices()
        {
            return DataProviders.ProviderFacade.PGeno1BAHq();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedPaths()
        {
            return DataProviders.ProviderFacade.x5FniWbYLd();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetAppState()
        {
            // Returns the value of AppAccessor.tFovunrgCY as object. The other Get*App* helpers
            // forward to their AppAccessor members in the same way.
            return AppAccessor.tFovunrgCY();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetAppInfo()
        {
            return AppAccessor.IrFWHqPuGQ();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetAppSetting()
        {
            return AppAccessor.txTvIQA3FL();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetAppOption()
        {
            return AppAccessor.D9hvmbROOt();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetAppValue()
        {
            return AppAccessor.Pl2WeYcsY2();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedEnvironment()
        {
            return DataProviders.ProviderFacade.WL0nr8t7gF();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSharedTemplates()
        {
            return DataProviders.ProviderFacade.cBtnK5MDum();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetAppDefault()
        {
            return AppAccessor.JRpWA3PwEd();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetFullName(object info)
        {
            // Accepting FileSystemInfo means both FileInfo and DirectoryInfo arguments work.
            return ((FileSystemInfo)info).FullName;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetFileNameOnly(object path)
        {
            // Path.GetFileName keeps only the text after the last directory separator, so
            // "C:\\v\\a.mp4" gives "a.mp4".
            return Path.GetFileName((string)path);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetToolTipText(object toolTip, object control, object text)
        {
            ((ToolTip)toolTip).SetToolTip((Control)control, (string)text);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Size GetClientSize(object control)
        {
            // ClientSize excludes borders and scroll bars, so it can be smaller than Width and
            // Height.
            return ((Control)control).ClientSize;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLeft(object control, int value)
        {
            ((Control)control).Left = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetRight(object control)
        {
            // Right equals Left plus Width: a control at Left 10 with Width 100 gives 110.
            return ((Control)control).Right;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetLeft(object control)
        {
            return ((Control)control).Left;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetTop(object control)
        {
            return ((Control)control).Top;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTop(object control, int value)
        {
            ((Control)control).Top = value;
        }

        /// <summary>
        /// The parameterless ResumeLayout applies any pending layout requests immediately. It
        /// balances an earlier SuspendLayout on the same control.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ResumeLayoutPass(object control)
        {
            ((Control)control).ResumeLayout();
        }

        /// <summary>
        /// The argument must be a Collection&lt;object&gt; or a subclass of it. Generic classes are
        /// invariant, so a Collection&lt;string&gt; fails this cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ClearCollection(object collection)
        {
            ((Collection<object>)collection).Clear();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsEmptyCollection(object collection)
        {
            // The cast is to the non-generic IEnumerable, so any collection type is accepted here,
            // unlike the Clear and Count helpers.
            return IEnumerableExt.IsNullOrEmpty((IEnumerable)collection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetCollectionCount(object collection)
        {
            return ((Collection<object>)collection).Count;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ToLowerText(object text)
        {
            // ToLowerInvariant ignores the current culture, so "VIDEO.MP4" always becomes
            // "video.mp4", regardless of locale-specific casing rules.
            return ((string)text).ToLowerInvariant();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static long ConvertToLong(double value)
        {
            // Convert.ToInt64 rounds to the nearest integer with ties to even (2.5 gives 2, 3.5
            // gives 4). It throws OverflowException for NaN or values outside the long range.
            return Convert.ToInt64(value);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static TimeSpan TimeSpanFromTicks(long ticks)
        {
            // One tick is 100 nanoseconds, so 10,000,000 ticks make one second.
            return TimeSpan.FromTicks(ticks);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object FindParentForm(object control)
        {
            // FindForm returns null when the control is not placed on a form.
            return ((Control)control).FindForm();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static double FloorValue(double value)
        {
            // Floor moves toward negative infinity: 2.3 gives 2 and -1.5 gives -2.
            return Math.Floor(value);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static double CeilingValue(double value)
        {
            // Ceiling moves toward positive infinity: 2.3 gives 3 and -1.5 gives -1.
            return Math.Ceiling(value);
        }

        /// <summary>
        /// Attaches the handler to the given form's FormClosed event. This helper only adds
        /// subscriptions and never removes them.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddFormClosedHandler(object form, object handler)
        {
            ((Form)form).FormClosed += (FormClosedEventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetEnabled(object control, bool value)
        {
            ((Control)control).Enabled = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DialogResult ShowDialogWindow(object form, object owner)
        {
            // ShowDialog blocks until the dialog closes and returns its DialogResult. owner must
            // implement IWin32Window, which every Control does.
            return ((Form)form).ShowDialog((IWin32Window)owner);
        }

        /// <summary>
        /// This static entry point lets code reach OnLoad on a specific ConvertItem through the
        /// private wrapper below.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaiseLoad(object control, object e)
        {
            ((ConvertItem)control).BaseOnLoad((EventArgs)e);
        }

        private void BaseOnLoad(EventArgs e)
        {
            // Using base.OnLoad calls the UserControl implementation directly and skips any OnLoad
            // override in ConvertItem. Calling OnLoad virtually from an override would re-enter
            // that override.
            base.OnLoad(e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsDesignMode(object component)
        {
            ISite site = ((Component)component).Site;
            // Site is null for controls created outside a designer, so ordinary runtime instances
            // report false.
            return site != null && site.DesignMode;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddSizeChangedHandler(object control, object handler)
        {
            ((Control)control).SizeChanged += (EventHandler)handler;
        }

        /// <summary>
        /// Invalidate only marks the whole client area as dirty. The repaint happens later, when
        /// the paint message is processed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void InvalidateControl(object control)
        {
            ((Control)control).Invalidate();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaisePaintBackground(object control, object e)
        {
            ((ConvertItem)control).BaseOnPaintBackground((PaintEventArgs)e);
        }

        private void BaseOnPaintBackground(PaintEventArgs e)
        {
            // Runs the UserControl background painting, bypassing any ConvertItem override, in the
            // same way as BaseOnLoad.
            base.OnPaintBackground(e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetGraphics(object e)
        {
            // The Graphics belongs to the paint event and is valid only while that event is being
            // handled.
            return ((PaintEventArgs)e).Graphics;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Rectangle GetClientRectangle(object control)
        {
            return ((Control)control).ClientRectangle;
        }

        /// <summary>
        /// These rendering setters change only the given Graphics object, so settings made in one
        /// paint pass do not carry over to the next.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSmoothingMode(object graphics, SmoothingMode value)
        {
            ((Graphics)graphics).SmoothingMode = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInterpolationMode(object graphics, InterpolationMode value)
        {
            ((Graphics)graphics).InterpolationMode = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTextRenderingHint(object graphics, TextRenderingHint value)
        {
            ((Graphics)graphics).TextRenderingHint = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void FillRectangleWithBrush(object graphics, object brush, Rectangle rect)
        {
            ((Graphics)graphics).FillRectangle((Brush)brush, rect);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DrawPenLine(object graphics, object pen, Point start, Point end)
        {
            ((Graphics)graphics).DrawLine((Pen)pen, start, end);
        }

        /// <summary>
        /// ResetClip restores an unbounded clip region and undoes any earlier SetClip on this
        /// Graphics.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ResetClipRegion(object graphics)
        {
            ((Graphics)graphics).ResetClip();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaiseMouseUp(object control, object e)
        {
            ((ConvertItem)control).BaseOnMouseUp((MouseEventArgs)e);
        }

        private void BaseOnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTag(object control, object value)
        {
            ((Control)control).Tag = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Point GetMousePosition()
        {
            // MousePosition is in screen coordinates. Pass it through ConvertToClientPoint to get
            // a position relative to a control.
            return Control.MousePosition;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Point ConvertToClientPoint(object control, Point point)
        {
            // Example: screen point (500,300) for a control whose client origin is at screen
            // (450,280) gives (50,20).
            return ((Control)control).PointToClient(point);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetAppCache()
        {
            return AppAccessor.Wkbv8oAjnv();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTag(object control)
        {
            return ((Control)control).Tag;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetBoxedValue(object value)
        {
            // GetObjectValue returns a fresh boxed copy for a boxed value type, so later changes
            // to the copy do not affect the original. References to reference types come back
            // unchanged.
            return RuntimeHelpers.GetObjectValue(value);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static double ParseNumericValue(object value)
        {
            // Conversion.Val reads leading numeric text, skipping spaces, and stops at the first
            // character it cannot use. "12 px" gives 12, and "abc" gives 0 rather than throwing.
            return Conversion.Val(RuntimeHelpers.GetObjectValue(value));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTaskFactory()
        {
            // The TaskFactory is returned as object so that it can be passed straight into
            // StartNewTask.
            return Task.Factory;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object StartNewTask(object factory, object action)
        {
            // StartNew schedules the action with the factory's scheduler and returns the started
            // Task as object. An exception thrown by the action is stored in that Task rather than
            // rethrown here.
            return ((TaskFactory)factory).StartNew((Action)action);
        }

        /// <summary>
        /// RaiseMouseEnter, RaiseMouseLeave and RaiseMouseDown route through the private wrappers
        /// so that the UserControl handlers run without re-entering ConvertItem overrides.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaiseMouseEnter(object control, object e)
        {
            ((ConvertItem)control).BaseOnMouseEnter((EventArgs)e);
        }

        private void BaseOnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaiseMouseLeave(object control, object e)
        {
            ((ConvertItem)control).BaseOnMouseLeave((EventArgs)e);
        }

        private void BaseOnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaiseMouseDown(object control, object e)
        {
            ((ConvertItem)control).BaseOnMouseDown((MouseEventArgs)e);
        }

        private void BaseOnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsEnabled(object control)
        {
            return ((Control)control).Enabled;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object CreateGraphicsFromImage(object image)
        {
            // Graphics.FromImage throws for images with an indexed pixel format. The returned
            // Graphics must be released, for example through DisposeGraphics.
            return Graphics.FromImage((Image)image);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetImageWidth(object image)
        {
            return ((Image)image).Width;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetImageHeight(object image)
        {
            return ((Image)image).Height;
        }

        /// <summary>
        /// The source region srcX, srcY, srcWidth by srcHeight is scaled to fill destRect. For
        /// example, a 50 by 50 source drawn into a 100 by 100 rectangle is doubled in both
        /// directions.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DrawImageRegion(object graphics, object image, Rectangle destRect, int srcX, int srcY, int srcWidth, int srcHeight, GraphicsUnit unit)
        {
            ((Graphics)graphics).DrawImage((Image)image, destRect, srcX, srcY, srcWidth, srcHeight, unit);
        }

        /// <summary>
        /// Release the Graphics before the image it draws on, because it still refers to that
        /// image.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DisposeGraphics(object graphics)
        {
            ((Graphics)graphics).Dispose();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DisposeImage(object image)
        {
            ((Image)image).Dispose();
        }

        /// <summary>
        /// The handler runs synchronously on the calling thread. A null handler passes the cast and
        /// then throws NullReferenceException when invoked.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void InvokeEventHandler(object handler, object sender, object e)
        {
            ((EventHandler)handler)(sender, (EventArgs)e);
        }

        /// <summary>
        /// Unlike ShowDialogWindow, Show returns at once and leaves the form modeless with the
        /// given owner.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ShowForm(object form, object owner)
        {
            ((Form)form).Show((IWin32Window)owner);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void InvokeOnControlThread(object control, object method, object args)
        {
            // Forwards to ControlExt.BeginInvokeIfRequired. The args array supplies the delegate's
            // parameters in order.
            ControlExt.BeginInvokeIfRequired((Control)control, (Delegate)method, (object[])args);
        }

        internal sealed partial class AudioHistoryRemover
        {
            /// <summary>
            /// Task must be assigned before RemoveAudio is called, because RemoveAudio dereferences
            /// it without a check.
            /// </summary>
            public TaskItem Task;

            [MethodImpl(MethodImplOptions.NoInlining)]
            public AudioHistoryRemover()
            {
                // The constructor runs the static InitializeComponent on every construction.
                InitializeComponent();
            }

            [SpecialName, MethodImpl(MethodImplOptions.NoInlining)]
            internal void RemoveAudio(ProfileAudio item)
            {
                // This variable receives the removed value only because TryRemove requires an out
                // argument, and it is never read.
                object ignore;

                // The Boolean result of TryRemove is discarded, so the caller cannot tell whether
                // the item was present.
                Task.AudiosHistory.TryRemove(item, out ignore);
            }

            /// <summary>
            /// InitializeComponent is static and forwards to
            /// Bootstrap.ApplicationStartup.mvbcSwIzxmZfa with no arguments.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal static void InitializeComponent()
            {
                Bootstrap.ApplicationStartup.mvbcSwIzxmZfa();
            }
        }
    }
}
