/*
 * Gives ConverterPage a set of static helpers that each take untyped object arguments, cast them
 * to a concrete type and forward one member access or call. The target types are WinForms controls
 * and dialogs, threading, file system, text, Visual Basic runtime, CommonUtility, DataProviders or
 * TrialServices. Nothing is stored between calls, so the helpers share no state and need no call
 * order. An argument of the wrong runtime type throws InvalidCastException at the cast. A null
 * control or dialog passes the cast and then throws NullReferenceException on the member access,
 * while a null string reaches the wrapped API unchanged.
 */
namespace VideoConverter {
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    
    
    public partial class ConverterPage : MainPage {
        /// <summary>
        /// Subscribing with += adds to the invocation list, so registering the same handler twice
        /// makes it run twice on each Leave.
        /// </summary>
        internal static void AddControlLeaveHandler(object control, object handler) {
            ((System.Windows.Forms.Control)(control)).Leave += ((System.EventHandler)(handler));
        }
        internal static void AddControlKeyPressHandler(object control, object handler) {
            ((System.Windows.Forms.Control)(control)).KeyPress += ((System.Windows.Forms.KeyPressEventHandler)(handler));
        }
        /// <summary>
        /// Removal with -= only detaches a delegate equal to one already subscribed; otherwise the
        /// Click list is left unchanged without an error.
        /// </summary>
        internal static void RemoveToolStripItemClickHandler(object item, object handler) {
            ((System.Windows.Forms.ToolStripItem)(item)).Click -= ((System.EventHandler)(handler));
        }
        internal static void AddToolStripItemClickHandler(object item, object handler) {
            ((System.Windows.Forms.ToolStripItem)(item)).Click += ((System.EventHandler)(handler));
        }
        internal static void AddUserControlLoadHandler(object control, object handler) {
            ((System.Windows.Forms.UserControl)(control)).Load += ((System.EventHandler)(handler));
        }
        /// <summary>
        /// With CreatePropertyExpression below, this builds a property-access expression tree: a
        /// typed parameter first, then a property read on it through the accessor method.
        /// </summary>
        internal static object CreateExpressionParameter(System.Type type, object name) {
            return System.Linq.Expressions.Expression.Parameter(type, ((string)(name)));
        }
        /// <summary>
        /// Turns a runtime method handle into a MethodBase; CreatePropertyExpression then casts it
        /// to MethodInfo, so the handle must refer to a method rather than a constructor.
        /// </summary>
        internal static object GetMethodFromHandle(System.RuntimeMethodHandle handle) {
            return System.Reflection.MethodBase.GetMethodFromHandle(handle);
        }
        /// <summary>
        /// Expression.Property given a MethodInfo expects a property accessor method and throws
        /// ArgumentException for any other method.
        /// </summary>
        internal static object CreatePropertyExpression(object expression, object method) {
            return System.Linq.Expressions.Expression.Property(((System.Linq.Expressions.Expression)(expression)), ((System.Reflection.MethodInfo)(method)));
        }
        /// <summary>
        /// The event is static on LangHelper, so the handler is registered on the type rather than
        /// on one page instance.
        /// </summary>
        internal static void AddLanguageChangedHandler(object handler) {
            CommonUtility.LangHelper.LanguageChanged += ((CommonUtility.LangHelper.LangChangedEventHandler)(handler));
        }
        internal static void SetDropDownShadowEnabled(object dropDown, bool value) {
            ((System.Windows.Forms.ToolStripDropDown)(dropDown)).DropShadowEnabled = value;
        }
        internal static void SetControlHostBackColor(object host, System.Drawing.Color color) {
            ((System.Windows.Forms.ToolStripControlHost)(host)).BackColor = color;
        }
        internal static void AddDropDownOpeningHandler(object dropDown, object handler) {
            ((System.Windows.Forms.ToolStripDropDown)(dropDown)).Opening += ((System.ComponentModel.CancelEventHandler)(handler));
        }
        /// <summary>
        /// PointToScreen maps client coordinates to screen coordinates; a control whose client
        /// origin sits at screen (100,50) turns point (10,10) into (110,60).
        /// </summary>
        internal static System.Drawing.Point ConvertPointToScreen(object control, System.Drawing.Point point) {
            return ((System.Windows.Forms.Control)(control)).PointToScreen(point);
        }
        /// <summary>
        /// Makes the same PointToScreen call as ConvertPointToScreen, so both return identical
        /// results for the same arguments.
        /// </summary>
        internal static System.Drawing.Point ConvertLocalPointToScreen(object control, System.Drawing.Point point) {
            return ((System.Windows.Forms.Control)(control)).PointToScreen(point);
        }
        internal static int GetControlHeight(object control) {
            return ((System.Windows.Forms.Control)(control)).Height;
        }
        internal static void SetControlHeight(object control, int value) {
            ((System.Windows.Forms.Control)(control)).Height = value;
        }
        /// <summary>
        /// A drop-down's Location is in screen coordinates, which makes it directly comparable with
        /// points from the two conversion helpers above.
        /// </summary>
        internal static System.Drawing.Point GetDropDownLocation(object dropDown) {
            return ((System.Windows.Forms.ToolStripDropDown)(dropDown)).Location;
        }
        internal static void SetDropDownLocation(object dropDown, System.Drawing.Point location) {
            ((System.Windows.Forms.ToolStripDropDown)(dropDown)).Location = location;
        }
        internal static bool IsControlVisible(object control) {
            return ((System.Windows.Forms.Control)(control)).Visible;
        }
        /// <summary>
        /// Invalidate only marks the control for a later repaint, whereas Refresh below invalidates
        /// and repaints at once, and UpdateControl paints any already-invalid region immediately.
        /// </summary>
        internal static void InvalidateControl(object control) {
            ((System.Windows.Forms.Control)(control)).Invalidate();
        }
        internal static void RefreshControl(object control) {
            ((System.Windows.Forms.Control)(control)).Refresh();
        }
        /// <summary>
        /// Converting a bool to a bool returns the input unchanged.
        /// </summary>
        internal static bool ConvertToBoolean(bool value) {
            return System.Convert.ToBoolean(value);
        }
        internal static object GetFont16Bold() {
            return CommonUtility.Fonts.Font16Bold;
        }
        /// <summary>
        /// FromHtml accepts "#RRGGBB" and named colors, so "#FF0000" yields red (255,0,0); a string
        /// it cannot parse throws.
        /// </summary>
        internal static System.Drawing.Color ParseHtmlColor(object html) {
            return System.Drawing.ColorTranslator.FromHtml(((string)(html)));
        }
        /// <summary>
        /// The nine GetProviderValue helpers each return the result of one parameterless
        /// ProviderFacade call as an object, passing it through unconverted.
        /// </summary>
        internal static object GetProviderValueOne() {
            return DataProviders.ProviderFacade.V9iKlO3Gdg();
        }
        internal static object GetProviderValueTwo() {
            return DataProviders.ProviderFacade.Tr3KamtYGf();
        }
        internal static object GetProviderValueThree() {
            return DataProviders.ProviderFacade.D51KNAjQZw();
        }
        internal static object GetProviderValueFour() {
            return DataProviders.ProviderFacade.ATpJDpLQyB();
        }
        internal static object GetProviderValueFive() {
            return DataProviders.ProviderFacade.QcmJBxWuqj();
        }
        internal static object GetProviderValueSix() {
            return DataProviders.ProviderFacade.frQJlubYnZ();
        }
        internal static object GetProviderValueSeven() {
            return DataProviders.ProviderFacade.Tj9Hs7ITd0();
        }
        internal static object GetProviderValueEight() {
            return DataProviders.ProviderFacade.rS5HPyuHSG();
        }
        internal static object GetProviderValueNine() {
            return DataProviders.ProviderFacade.yKDHinNVEB();
        }
        /// <summary>
        /// Both key and default text are cast to string and passed straight to LangHelper.GetLang.
        /// </summary>
        internal static object GetLanguageText(object key, object defaultText) {
            return CommonUtility.LangHelper.GetLang(((string)(key)), ((string)(defaultText)));
        }
        /// <summary>
        /// string.Concat treats a null argument as empty, so ("abc", null) gives "abc".
        /// </summary>
        internal static object ConcatStrings(object first, object second) {
            return string.Concat(((string)(first)), ((string)(second)));
        }
        internal static void SetToolTipTitle(object toolTip, object title) {
            ((System.Windows.Forms.ToolTip)(toolTip)).ToolTipTitle = ((string)(title));
        }
        /// <summary>
        /// OnLoad is protected, which is why the call goes through a static member of the class
        /// itself; calling it raises Load for a page that is already loaded.
        /// </summary>
        internal static void RaiseUserControlLoad(object control, object args) {
            ((ConverterPage)(control)).OnLoad(((System.EventArgs)(args)));
        }
        internal static void AddControlSizeChangedHandler(object control, object handler) {
            ((System.Windows.Forms.Control)(control)).SizeChanged += ((System.EventHandler)(handler));
        }
        internal static System.Drawing.Rectangle GetControlClientRectangle(object control) {
            return ((System.Windows.Forms.Control)(control)).ClientRectangle;
        }
        internal static int GetControlTop(object control) {
            return ((System.Windows.Forms.Control)(control)).Top;
        }
        /// <summary>
        /// FromLTRB derives size from the edges: (10, 20, 110, 70) gives X 10, Y 20, Width 100,
        /// Height 50.
        /// </summary>
        internal static System.Drawing.Rectangle CreateRectangleFromLtrb(int left, int top, int right, int bottom) {
            return System.Drawing.Rectangle.FromLTRB(left, top, right, bottom);
        }
        internal static void SetControlBounds(object control, System.Drawing.Rectangle bounds) {
            ((System.Windows.Forms.Control)(control)).Bounds = bounds;
        }
        internal static int GetControlWidth(object control) {
            return ((System.Windows.Forms.Control)(control)).Width;
        }
        /// <summary>
        /// Math.Round without a mode uses banker's rounding, so 2.5 becomes 2 while 3.5 becomes 4.
        /// </summary>
        internal static double RoundValue(double value) {
            return System.Math.Round(value);
        }
        internal static void SetControlLeft(object control, int value) {
            ((System.Windows.Forms.Control)(control)).Left = value;
        }
        internal static void SetControlTop(object control, int value) {
            ((System.Windows.Forms.Control)(control)).Top = value;
        }
        internal static int GetControlLeft(object control) {
            return ((System.Windows.Forms.Control)(control)).Left;
        }
        /// <summary>
        /// ResumeLayout ends a SuspendLayout block and performs any pending layout.
        /// </summary>
        internal static void ResumeControlLayout(object control) {
            ((System.Windows.Forms.Control)(control)).ResumeLayout();
        }
        internal static void SetDialogFileName(object dialog, object fileName) {
            ((System.Windows.Forms.FileDialog)(dialog)).FileName = ((string)(fileName));
        }
        /// <summary>
        /// ShowDialog is modal and blocks the caller until the dialog closes, returning the chosen
        /// DialogResult.
        /// </summary>
        internal static System.Windows.Forms.DialogResult ShowCommonDialog(object dialog) {
            return ((System.Windows.Forms.CommonDialog)(dialog)).ShowDialog();
        }
        internal static void UpdateControl(object control) {
            ((System.Windows.Forms.Control)(control)).Update();
        }
        internal static object GetDialogFileNames(object dialog) {
            return ((System.Windows.Forms.FileDialog)(dialog)).FileNames;
        }
        /// <summary>
        /// Sleep blocks the calling thread; on the UI thread nothing repaints until it returns.
        /// </summary>
        internal static void SleepThread(int milliseconds) {
            System.Threading.Thread.Sleep(milliseconds);
        }
        /// <summary>
        /// DoEvents processes queued window messages, so painting and input handlers can run inside
        /// the calling method before it continues.
        /// </summary>
        internal static void ProcessPendingEvents() {
            System.Windows.Forms.Application.DoEvents();
        }
        internal static object GetFileNameFromPath(object path) {
            return System.IO.Path.GetFileName(((string)(path)));
        }
        /// <summary>
        /// InvokeRequired is true when the caller is not on the thread that created the control's
        /// handle.
        /// </summary>
        internal static bool IsInvokeRequired(object control) {
            return ((System.Windows.Forms.Control)(control)).InvokeRequired;
        }
        internal static void InvokeAction(object action) {
            ((System.Action)(action))();
        }
        /// <summary>
        /// Control.Invoke runs the delegate synchronously on the UI thread and returns its result;
        /// a delegate that expects parameters throws because none are passed.
        /// </summary>
        internal static object InvokeControlDelegate(object control, object method) {
            return ((System.Windows.Forms.Control)(control)).Invoke(((System.Delegate)(method)));
        }
        internal static object GetCurrentThread() {
            return System.Threading.Thread.CurrentThread;
        }
        internal static int GetThreadListCount(object list) {
            return ((System.Collections.Generic.List<System.Threading.Thread>)(list)).Count;
        }
        internal static void CloseForm(object form) {
            ((System.Windows.Forms.Form)(form)).Close();
        }
        /// <summary>
        /// SetProjectError records the exception in the Visual Basic Err object and
        /// ClearProjectError resets it; the two are used in pairs around a caught exception.
        /// </summary>
        internal static void SetProjectError(object exception) {
            Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(((System.Exception)(exception)));
        }
        internal static void ClearProjectError() {
            Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
        }
        /// <summary>
        /// Thread.Start throws ThreadStateException if the thread has already been started;
        /// StartWorkerThread below makes the same call.
        /// </summary>
        internal static void StartThread(object thread) {
            ((System.Threading.Thread)(thread)).Start();
        }
        internal static System.Windows.Forms.DialogResult ShowFormDialog(object form) {
            return ((System.Windows.Forms.Form)(form)).ShowDialog();
        }
        internal static object GetControlTag(object control) {
            return ((System.Windows.Forms.Control)(control)).Tag;
        }
        /// <summary>
        /// GetObjectValue returns a boxed copy for a boxed value type and the same reference for
        /// any other object.
        /// </summary>
        internal static object GetObjectValue(object value) {
            return System.Runtime.CompilerServices.RuntimeHelpers.GetObjectValue(value);
        }
        /// <summary>
        /// Val reads the leading number from text and ignores spaces: "12abc" gives 12, "1 2" gives
        /// 12, and "abc" gives 0.
        /// </summary>
        internal static double ParseNumericValue(object value) {
            return Microsoft.VisualBasic.Conversion.Val(value);
        }
        internal static object GetTrialSettingsValue() {
            return TrialServices.TrialState.u6Ix6Er3Jj;
        }
        internal static object GetFormTrialReminder(object forms) {
            return ((TrialServices.TrialState.TrialForm)(forms)).FormTrialReminder;
        }
        /// <summary>
        /// FindForm returns null when the control is not placed on a form.
        /// </summary>
        internal static object FindParentForm(object control) {
            return ((System.Windows.Forms.Control)(control)).FindForm();
        }
        /// <summary>
        /// Passing an owner makes that window the dialog's modal owner while it is shown.
        /// </summary>
        internal static System.Windows.Forms.DialogResult ShowFormDialogOwned(object form, object owner) {
            return ((System.Windows.Forms.Form)(form)).ShowDialog(((System.Windows.Forms.IWin32Window)(owner)));
        }
        internal static int GetConvertItemCount(object list) {
            return ((System.Collections.Generic.List<ConvertItem>)(list)).Count;
        }
        /// <summary>
        /// IIf takes both parts as already-evaluated arguments and returns one of them as object.
        /// </summary>
        internal static object SelectByCondition(bool condition, object truePart, object falsePart) {
            return Microsoft.VisualBasic.Interaction.IIf(condition, truePart, falsePart);
        }
        /// <summary>
        /// Visual Basic conversion maps null to false, nonzero numbers to true, and parses strings
        /// such as "True" or "0".
        /// </summary>
        internal static bool ConvertObjectToBoolean(object value) {
            return Microsoft.VisualBasic.CompilerServices.Conversions.ToBoolean(value);
        }
        internal static void StartWorkerThread(object thread) {
            ((System.Threading.Thread)(thread)).Start();
        }
        internal static void SetControlTag(object control, object tag) {
            ((System.Windows.Forms.Control)(control)).Tag = tag;
        }
        internal static void SetFolderDialogDescription(object dialog, object description) {
            ((System.Windows.Forms.FolderBrowserDialog)(dialog)).Description = ((string)(description));
        }
        internal static object GetTextBoxText(object textBox) {
            return ((System.Windows.Forms.TextBox)(textBox)).Text;
        }
        /// <summary>
        /// Returns a negative number, zero or a positive number; null counts as an empty string,
        /// and with textCompare true "abc" and "ABC" compare as 0.
        /// </summary>
        internal static int CompareStrings(object left, object right, bool textCompare) {
            return Microsoft.VisualBasic.CompilerServices.Operators.CompareString(((string)(left)), ((string)(right)), textCompare);
        }
        internal static void SetFolderDialogSelectedPath(object dialog, object path) {
            ((System.Windows.Forms.FolderBrowserDialog)(dialog)).SelectedPath = ((string)(path));
        }
        internal static System.Windows.Forms.DialogResult ShowCommonDialogOwned(object dialog, object owner) {
            return ((System.Windows.Forms.CommonDialog)(dialog)).ShowDialog(((System.Windows.Forms.IWin32Window)(owner)));
        }
        internal static object GetFolderDialogSelectedPath(object dialog) {
            return ((System.Windows.Forms.FolderBrowserDialog)(dialog)).SelectedPath;
        }
        /// <summary>
        /// Whitespace-only text such as "  " counts as blank here, whereas IsNullOrEmptyText below
        /// returns false for it.
        /// </summary>
        internal static bool IsNullOrWhiteSpaceText(object text) {
            return string.IsNullOrWhiteSpace(((string)(text)));
        }
        /// <summary>
        /// DirectoryInfo.Exists is cached when the object is created or refreshed, so it can still
        /// report false after Create until Refresh is called.
        /// </summary>
        internal static bool CheckDirectoryExists(object directory) {
            return ((System.IO.DirectoryInfo)(directory)).Exists;
        }
        /// <summary>
        /// Create does nothing if the directory already exists.
        /// </summary>
        internal static void CreateDirectoryInfo(object directory) {
            ((System.IO.DirectoryInfo)(directory)).Create();
        }
        internal static object GetUnicodeEncoding() {
            return System.Text.Encoding.Unicode;
        }
        /// <summary>
        /// With the UTF-16 encoding from GetUnicodeEncoding, "abc" counts 6 bytes; no byte-order
        /// mark is included.
        /// </summary>
        internal static int GetEncodedByteCount(object encoding, object text) {
            return ((System.Text.Encoding)(encoding)).GetByteCount(((string)(text)));
        }
        internal static void SetTextBoxText(object textBox, object text) {
            ((System.Windows.Forms.TextBox)(textBox)).Text = ((string)(text));
        }
        internal static bool DirectoryExists(object path) {
            return System.IO.Directory.Exists(((string)(path)));
        }
        /// <summary>
        /// CreateDirectory also creates missing parent directories and returns a DirectoryInfo
        /// without error when the path already exists.
        /// </summary>
        internal static object CreateDirectoryPath(object path) {
            return System.IO.Directory.CreateDirectory(((string)(path)));
        }
        internal static void OpenFolderAndSelectFiles(object folder, object files) {
            CommonUtility.FileManager.OpenFolderAndSelectFiles(((string)(folder)), ((string[])(files)));
        }
        internal static bool IsNullOrEmptyText(object text) {
            return string.IsNullOrEmpty(((string)(text)));
        }
        /// <summary>
        /// Process.Start can return null when no new process is started, so callers receive either
        /// a Process or null as object.
        /// </summary>
        internal static object StartProcess(object fileName, object arguments) {
            return System.Diagnostics.Process.Start(((string)(fileName)), ((string)(arguments)));
        }
        internal static object GetFullPath(object info) {
            return ((System.IO.FileSystemInfo)(info)).FullName;
        }
        /// <summary>
        /// Delete without the recursive flag throws IOException when the directory is not empty.
        /// </summary>
        internal static void DeleteDirectory(object directory) {
            ((System.IO.DirectoryInfo)(directory)).Delete();
        }
        /// <summary>
        /// Together with GetInvalidPathChars and SetKeyPressHandled, this supports filtering typed
        /// characters: setting Handled to true drops the key before the text box receives it.
        /// </summary>
        internal static char GetKeyChar(object args) {
            return ((System.Windows.Forms.KeyPressEventArgs)(args)).KeyChar;
        }
        internal static object GetInvalidPathChars() {
            return System.IO.Path.GetInvalidPathChars();
        }
        internal static void SetKeyPressHandled(object args, bool handled) {
            ((System.Windows.Forms.KeyPressEventArgs)(args)).Handled = handled;
        }
        internal static void AddControlAddedHandler(object control, object handler) {
            ((System.Windows.Forms.Control)(control)).ControlAdded += ((System.Windows.Forms.ControlEventHandler)(handler));
        }
        internal static void AddControlRemovedHandler(object control, object handler) {
            ((System.Windows.Forms.Control)(control)).ControlRemoved += ((System.Windows.Forms.ControlEventHandler)(handler));
        }
        /// <summary>
        /// Filter takes "description|pattern" pairs separated by '|', e.g. "Text|*.txt|All|*.*"; a
        /// string with an odd number of parts throws ArgumentException.
        /// </summary>
        internal static void SetDialogFilter(object dialog, object filter) {
            ((System.Windows.Forms.FileDialog)(dialog)).Filter = ((string)(filter));
        }
        /// <summary>
        /// Only one format argument is supplied, so a format containing {1} or higher throws
        /// FormatException.
        /// </summary>
        internal static object FormatString(object format, object argument) {
            return string.Format(((string)(format)), argument);
        }
        /// <summary>
        /// PerformClick raises Click only when the button can be selected, meaning it is visible
        /// and enabled.
        /// </summary>
        internal static void PerformButtonClick(object button) {
            ((System.Windows.Forms.Button)(button)).PerformClick();
        }
        internal static void AddFormClosedHandler(object form, object handler) {
            ((System.Windows.Forms.Form)(form)).FormClosed += ((System.Windows.Forms.FormClosedEventHandler)(handler));
        }
        /// <summary>
        /// Returns the IDataObject carried by the drag, from which dropped content is read.
        /// </summary>
        internal static object GetDragData(object args) {
            return ((System.Windows.Forms.DragEventArgs)(args)).Data;
        }
    }
}
