// The program's resource table (VideoConverter.Properties.Resources). The art is missing: every image
// is a blank placeholder of a plausible size, made once; the tooltip texts answer with their key.
using System.Drawing;
using System.Resources;
using ResourceStandIns;

namespace VideoConverter.Properties
{
	/// <summary>
	/// Every image property is expression-bodied, so each read calls Placeholder.Image again. The
	/// key is the property's bare name, e.g. "PlayNormal", and the two numbers are the width and
	/// height.
	/// </summary>
	public class Resources
	{
		/// <summary>
		/// Protected, so nothing outside the hierarchy creates one, while VideoConverter.Resources
		/// can still derive; every member is static.
		/// </summary>
		protected Resources() { }

		/// <summary>
		/// Built once by the property initializer and handed to every caller; unlike the image
		/// properties, it isn't made again on each read.
		/// </summary>
		public static ResourceManager ResourceManager { get; } = new PlaceholderResourceManager();

		/// <summary>
		/// Also built once. The Icon constructor takes the system application icon at the image
		/// size nearest 32 by 32. This is a different object from the IconImage bitmap further
		/// down.
		/// </summary>
		public static Icon Icon { get; } = new Icon(SystemIcons.Application, 32, 32);

		/// <summary>The artwork shown in the player for an audio-only task.</summary>
		public static Bitmap GetAudioImage() => AudioBackground;

		/// <summary>
		/// The sizes follow a pattern: arrows and drop-down glyphs are 12 by 12, status icons 16 by
		/// 16, most buttons 32 by 32, and the backgrounds 320 by 180 or 160 by 90.
		/// </summary>
		public static Bitmap downbtn_small => Placeholder.Image(nameof(downbtn_small), 12, 12);
		/// <summary>
		/// btnOpen comes in two sets, plain with Normal, Hover and Down, and Inverse, which adds
		/// btnOpenInverse besides its own Normal, Hover and Down. Open and Open_hover are a
		/// separate pair with no pressed image.
		/// </summary>
		public static Bitmap btnOpenNormal => Placeholder.Image(nameof(btnOpenNormal), 32, 32);
		public static Bitmap btnOpenHover => Placeholder.Image(nameof(btnOpenHover), 32, 32);
		public static Bitmap Open_hover => Placeholder.Image(nameof(Open_hover), 32, 32);
		public static Bitmap Open => Placeholder.Image(nameof(Open), 32, 32);
		public static Bitmap downbtn_hover_small => Placeholder.Image(nameof(downbtn_hover_small), 12, 12);
		public static Bitmap btnOpenNormalInverse => Placeholder.Image(nameof(btnOpenNormalInverse), 32, 32);
		public static Bitmap btnOpenInverse => Placeholder.Image(nameof(btnOpenInverse), 32, 32);
		public static Bitmap btnOpenHoverInverse => Placeholder.Image(nameof(btnOpenHoverInverse), 32, 32);
		public static Bitmap btnOpenDownInverse => Placeholder.Image(nameof(btnOpenDownInverse), 32, 32);
		public static Bitmap btnOpenDown => Placeholder.Image(nameof(btnOpenDown), 32, 32);
		/// <summary>
		/// btnConvert is 120 by 40, the same size as the VCBottomButton images at the end of the
		/// file.
		/// </summary>
		public static Bitmap btnConvert => Placeholder.Image(nameof(btnConvert), 120, 40);
		public static Bitmap VolumeNormal => Placeholder.Image(nameof(VolumeNormal), 32, 32);
		public static Bitmap VolumeHover => Placeholder.Image(nameof(VolumeHover), 32, 32);
		public static Bitmap VolumeDown => Placeholder.Image(nameof(VolumeDown), 32, 32);
		public static Bitmap ScreenshotNormal => Placeholder.Image(nameof(ScreenshotNormal), 32, 32);
		public static Bitmap ScreenshotHover => Placeholder.Image(nameof(ScreenshotHover), 32, 32);
		public static Bitmap ScreenshotDown => Placeholder.Image(nameof(ScreenshotDown), 32, 32);
		/// <summary>
		/// The four Schedule images are single 16 by 16 icons with no hover or down variants.
		/// </summary>
		public static Bitmap ScheduleSleep => Placeholder.Image(nameof(ScheduleSleep), 16, 16);
		public static Bitmap ScheduleShutdown => Placeholder.Image(nameof(ScheduleShutdown), 16, 16);
		public static Bitmap ScheduleLock => Placeholder.Image(nameof(ScheduleLock), 16, 16);
		public static Bitmap ScheduleDone => Placeholder.Image(nameof(ScheduleDone), 16, 16);
		/// <summary>
		/// PromptVolumeBg shares the 320 by 180 size of AudioBackground, the image GetAudioImage
		/// returns.
		/// </summary>
		public static Bitmap PromptVolumeBg => Placeholder.Image(nameof(PromptVolumeBg), 320, 180);
		/// <summary>
		/// ProgressThumb is 16 by 16, smaller than the 32 by 32 buttons around it.
		/// </summary>
		public static Bitmap ProgressThumb => Placeholder.Image(nameof(ProgressThumb), 16, 16);
		/// <summary>
		/// From here to the Browse images, every button has all three of Normal, Hover and Down.
		/// Handed to ImageButtonEx, none of them falls back to another state's image.
		/// </summary>
		public static Bitmap PrevNormal => Placeholder.Image(nameof(PrevNormal), 32, 32);
		public static Bitmap PrevHover => Placeholder.Image(nameof(PrevHover), 32, 32);
		public static Bitmap PrevDown => Placeholder.Image(nameof(PrevDown), 32, 32);
		public static Bitmap PlayNormal => Placeholder.Image(nameof(PlayNormal), 32, 32);
		public static Bitmap PlayHover => Placeholder.Image(nameof(PlayHover), 32, 32);
		public static Bitmap PlayDown => Placeholder.Image(nameof(PlayDown), 32, 32);
		public static Bitmap PauseNormal => Placeholder.Image(nameof(PauseNormal), 32, 32);
		public static Bitmap PauseHover => Placeholder.Image(nameof(PauseHover), 32, 32);
		public static Bitmap PauseDown => Placeholder.Image(nameof(PauseDown), 32, 32);
		public static Bitmap OpenFolderNormal => Placeholder.Image(nameof(OpenFolderNormal), 32, 32);
		public static Bitmap OpenFolderHover => Placeholder.Image(nameof(OpenFolderHover), 32, 32);
		public static Bitmap OpenFolderDown => Placeholder.Image(nameof(OpenFolderDown), 32, 32);
		public static Bitmap NextNormal => Placeholder.Image(nameof(NextNormal), 32, 32);
		public static Bitmap NextHover => Placeholder.Image(nameof(NextHover), 32, 32);
		public static Bitmap NextDown => Placeholder.Image(nameof(NextDown), 32, 32);
		public static Bitmap MuteNormal => Placeholder.Image(nameof(MuteNormal), 32, 32);
		public static Bitmap MuteHover => Placeholder.Image(nameof(MuteHover), 32, 32);
		public static Bitmap MuteDown => Placeholder.Image(nameof(MuteDown), 32, 32);
		public static Bitmap FullScreenNormal => Placeholder.Image(nameof(FullScreenNormal), 32, 32);
		public static Bitmap FullScreenHover => Placeholder.Image(nameof(FullScreenHover), 32, 32);
		public static Bitmap FullScreenDown => Placeholder.Image(nameof(FullScreenDown), 32, 32);
		public static Bitmap FontButtonNormal => Placeholder.Image(nameof(FontButtonNormal), 32, 32);
		public static Bitmap FontButtonHover => Placeholder.Image(nameof(FontButtonHover), 32, 32);
		public static Bitmap FontButtonDown => Placeholder.Image(nameof(FontButtonDown), 32, 32);
		public static Bitmap ExitFullScreenNormal => Placeholder.Image(nameof(ExitFullScreenNormal), 32, 32);
		public static Bitmap ExitFullScreenHover => Placeholder.Image(nameof(ExitFullScreenHover), 32, 32);
		public static Bitmap ExitFullScreenDown => Placeholder.Image(nameof(ExitFullScreenDown), 32, 32);
		public static Bitmap BtnSubPreHover => Placeholder.Image(nameof(BtnSubPreHover), 32, 32);
		public static Bitmap BtnSubPreDown => Placeholder.Image(nameof(BtnSubPreDown), 32, 32);
		public static Bitmap BtnSubPre => Placeholder.Image(nameof(BtnSubPre), 32, 32);
		public static Bitmap BtnSubNextHover => Placeholder.Image(nameof(BtnSubNextHover), 32, 32);
		public static Bitmap BtnSubNextDown => Placeholder.Image(nameof(BtnSubNextDown), 32, 32);
		public static Bitmap BtnSubNext => Placeholder.Image(nameof(BtnSubNext), 32, 32);
		public static Bitmap BtnStopNormal => Placeholder.Image(nameof(BtnStopNormal), 32, 32);
		public static Bitmap BtnStopHover => Placeholder.Image(nameof(BtnStopHover), 32, 32);
		public static Bitmap BtnStopDown => Placeholder.Image(nameof(BtnStopDown), 32, 32);
		/// <summary>
		/// BtnSpeaker and BtnSpeakerMuted give their normal image no suffix, unlike the
		/// Normal-suffixed sets above, so the normal key is just "BtnSpeaker".
		/// </summary>
		public static Bitmap BtnSpeakerMutedHover => Placeholder.Image(nameof(BtnSpeakerMutedHover), 32, 32);
		public static Bitmap BtnSpeakerMutedDown => Placeholder.Image(nameof(BtnSpeakerMutedDown), 32, 32);
		public static Bitmap BtnSpeakerMuted => Placeholder.Image(nameof(BtnSpeakerMuted), 32, 32);
		public static Bitmap BtnSpeakerHover => Placeholder.Image(nameof(BtnSpeakerHover), 32, 32);
		public static Bitmap BtnSpeakerDown => Placeholder.Image(nameof(BtnSpeakerDown), 32, 32);
		public static Bitmap BtnSpeaker => Placeholder.Image(nameof(BtnSpeaker), 32, 32);
		/// <summary>
		/// The rotate and flip images put the state in the middle of the name and end in _Edit, so
		/// a key reads like "BtnR90_Hover_Edit".
		/// </summary>
		public static Bitmap BtnRotateV180_Normal_Edit => Placeholder.Image(nameof(BtnRotateV180_Normal_Edit), 32, 32);
		public static Bitmap BtnRotateV180_Hover_Edit => Placeholder.Image(nameof(BtnRotateV180_Hover_Edit), 32, 32);
		public static Bitmap BtnRotateV180_Down_Edit => Placeholder.Image(nameof(BtnRotateV180_Down_Edit), 32, 32);
		public static Bitmap BtnRotateH180_Normal_Edit => Placeholder.Image(nameof(BtnRotateH180_Normal_Edit), 32, 32);
		public static Bitmap BtnRotateH180_Hover_Edit => Placeholder.Image(nameof(BtnRotateH180_Hover_Edit), 32, 32);
		public static Bitmap BtnRotateH180_Down_Edit => Placeholder.Image(nameof(BtnRotateH180_Down_Edit), 32, 32);
		public static Bitmap BtnR90_Normal_Edit => Placeholder.Image(nameof(BtnR90_Normal_Edit), 32, 32);
		public static Bitmap BtnR90_Hover_Edit => Placeholder.Image(nameof(BtnR90_Hover_Edit), 32, 32);
		public static Bitmap BtnR90_Down_Edit => Placeholder.Image(nameof(BtnR90_Down_Edit), 32, 32);
		public static Bitmap BtnPlayNormal => Placeholder.Image(nameof(BtnPlayNormal), 32, 32);
		public static Bitmap BtnPlayHover => Placeholder.Image(nameof(BtnPlayHover), 32, 32);
		public static Bitmap BtnPlayDown => Placeholder.Image(nameof(BtnPlayDown), 32, 32);
		public static Bitmap BtnL90_Normal_Edit => Placeholder.Image(nameof(BtnL90_Normal_Edit), 32, 32);
		public static Bitmap BtnL90_Hover_Edit => Placeholder.Image(nameof(BtnL90_Hover_Edit), 32, 32);
		public static Bitmap BtnL90_Down_Edit => Placeholder.Image(nameof(BtnL90_Down_Edit), 32, 32);
		public static Bitmap BrowseButtonNormal => Placeholder.Image(nameof(BrowseButtonNormal), 32, 32);
		public static Bitmap BrowseButtonHover => Placeholder.Image(nameof(BrowseButtonHover), 32, 32);
		public static Bitmap BrowseButtonDown => Placeholder.Image(nameof(BrowseButtonDown), 32, 32);
		/// <summary>
		/// AudioThumb is 160 by 90, half of AudioBackground's 320 by 180 in each direction.
		/// </summary>
		public static Bitmap AudioThumb => Placeholder.Image(nameof(AudioThumb), 160, 90);
		public static Bitmap AudioBackground => Placeholder.Image(nameof(AudioBackground), 320, 180);
		public static Bitmap ArrowDown => Placeholder.Image(nameof(ArrowDown), 12, 12);
		public static Bitmap ArrowDownHover => Placeholder.Image(nameof(ArrowDownHover), 12, 12);
		public static Bitmap ArrowDownPressed => Placeholder.Image(nameof(ArrowDownPressed), 12, 12);
		/// <summary>
		/// ArrowLeft and ArrowRight have only a plain and a Hover image, while ArrowDown and
		/// ArrowUp add a Pressed one.
		/// </summary>
		public static Bitmap ArrowLeft => Placeholder.Image(nameof(ArrowLeft), 12, 12);
		public static Bitmap ArrowLeftHover => Placeholder.Image(nameof(ArrowLeftHover), 12, 12);
		public static Bitmap ArrowRight => Placeholder.Image(nameof(ArrowRight), 12, 12);
		public static Bitmap ArrowRightHover => Placeholder.Image(nameof(ArrowRightHover), 12, 12);
		public static Bitmap ArrowUp => Placeholder.Image(nameof(ArrowUp), 12, 12);
		public static Bitmap ArrowUpHover => Placeholder.Image(nameof(ArrowUpHover), 12, 12);
		public static Bitmap ArrowUpPressed => Placeholder.Image(nameof(ArrowUpPressed), 12, 12);
		/// <summary>
		/// IconImage is a 16 by 16 Bitmap, not the Icon property above, which is a
		/// System.Drawing.Icon.
		/// </summary>
		public static Bitmap IconImage => Placeholder.Image(nameof(IconImage), 16, 16);
		/// <summary>
		/// The two Regicon images are 16 by 16, like the Schedule icons.
		/// </summary>
		public static Bitmap Regicon_fail => Placeholder.Image(nameof(Regicon_fail), 16, 16);
		public static Bitmap Regicon_ok => Placeholder.Image(nameof(Regicon_ok), 16, 16);
		/// <summary>
		/// TagImageConvertorDropDownArrow and ddbtn are two separate 12 by 12 sets of three images
		/// each.
		/// </summary>
		public static Bitmap TagImageConvertorDropDownArrowDown => Placeholder.Image(nameof(TagImageConvertorDropDownArrowDown), 12, 12);
		public static Bitmap TagImageConvertorDropDownArrowHover => Placeholder.Image(nameof(TagImageConvertorDropDownArrowHover), 12, 12);
		public static Bitmap TagImageConvertorDropDownArrowNormal => Placeholder.Image(nameof(TagImageConvertorDropDownArrowNormal), 12, 12);
		public static Bitmap ddbtn_d => Placeholder.Image(nameof(ddbtn_d), 12, 12);
		public static Bitmap ddbtn_h => Placeholder.Image(nameof(ddbtn_h), 12, 12);
		public static Bitmap ddbtn_n => Placeholder.Image(nameof(ddbtn_n), 12, 12);
		/// <summary>
		/// The four img images are 16 by 16, the same as the Schedule and Regicon icons.
		/// </summary>
		public static Bitmap imgDuration => Placeholder.Image(nameof(imgDuration), 16, 16);
		public static Bitmap imgFileSize => Placeholder.Image(nameof(imgFileSize), 16, 16);
		public static Bitmap imgFormat => Placeholder.Image(nameof(imgFormat), 16, 16);
		public static Bitmap imgResolution => Placeholder.Image(nameof(imgResolution), 16, 16);

		/// <summary>
		/// Each string is built with nameof, so it equals the property's own name (btnStart gives
		/// "btnStart") and follows any rename of the property.
		/// </summary>
		public static string PrevtoolStripMenuItem => nameof(PrevtoolStripMenuItem);
		public static string NexttoolStripMenuItem => nameof(NexttoolStripMenuItem);
		public static string AaTools => nameof(AaTools);
		public static string btnStart => nameof(btnStart);
		public static string btnStop => nameof(btnStop);
		public static string btnToEnlarge => nameof(btnToEnlarge);
		public static string btnToSmallen => nameof(btnToSmallen);
		public static string ContextMenuVolume => nameof(ContextMenuVolume);
		public static string OpenFolderToolStripMenuItem => nameof(OpenFolderToolStripMenuItem);
	}

	/// <summary>
	/// A separate static class, so these two 120 by 40 images are reached as
	/// Resource_VCBottomButton, not through Resources; their keys are the bare names too.
	/// </summary>
	public static class Resource_VCBottomButton
	{
		public static Bitmap VCBottomButton_normal => Placeholder.Image(nameof(VCBottomButton_normal), 120, 40);
		public static Bitmap VCBottomButton_select => Placeholder.Image(nameof(VCBottomButton_select), 120, 40);
	}
}

namespace VideoConverter
{
	/// <summary>
	/// The same table under the name that bare "Resources." finds from namespace VideoConverter
	/// (a global namespace "Resources" of UtilsWinAPI would otherwise hide the imported one).
	/// </summary>
	public sealed class Resources : Properties.Resources
	{
		/// <summary>
		/// Static members of Properties.Resources are reached under this name by inheritance, e.g.
		/// Resources.PlayNormal. This private constructor, which chains to the protected one, keeps
		/// anyone from creating an instance.
		/// </summary>
		private Resources() { }
	}
}
