#pragma warning disable 1591
namespace VideoConverter
{
	public partial class FormTrim : FormSkinFramePop
	{
		/// <summary>
		/// Both setters are unsynchronized and wire no events.
		/// Assigning a task does not refresh the dialog.
		/// </summary>
		private AssemConverter.Media.FFMpeg.ConvertTask MediaConvertTask
		{ [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return cTask; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] set { cTask = value; } }
		
		/// <summary>
		/// Public entry for the task being edited. The value is held by reference, so edits made
		/// through it act on the caller's TaskItem object itself.
		/// </summary>
		public TaskItem ConvertTask
		{ [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] get { return PTaskItem; } [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] set { PTaskItem = value; } }
	}
}
#pragma warning restore 1591
