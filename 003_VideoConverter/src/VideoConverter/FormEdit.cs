using System.Drawing;
using System.Windows.Forms;
using AssemConverter.Media.FFMpeg;
using Framework.Component;
using log4net;
using ProgressBar = System.Windows.Forms.ProgressBar;
using Size = System.Drawing.Size;
using VideoConverter.Controls;
using VideoConverter.Controls.Custom;
using VideoConverter.ListWatermarkStyle;
using VideoConverter.Properties;

namespace VideoConverter
{
	public partial class FormEdit : FormSkinFramePop
	{
		/// <summary>
		/// Empty and readonly, so this array always has length zero; it can never hold a watermark,
		/// and any loop over it does nothing.
		/// </summary>
		readonly Watermark[] _Watermarks = {};

		#region Default property

		/// <summary>
		/// Tracks whether the user changed any setting since the dialog opened.
		/// </summary>
		private bool _isModified;
		/// <summary>
		/// Set while settings are being loaded into the controls, so change handlers can tell
		/// loading apart from user edits.
		/// </summary>
		private bool _isLoading;
		private bool _isSubtitleChosen;

		#endregion


		private ImageFlowLayoutPanelStartPage WmStartPage;

		public BindingSource formBindingSource;

		/// <summary>
		/// Denote the tasks are applying
		/// </summary>
		private SyncBindingSource _tasksBindingSource;

		//Original task
		private TaskItem _task;

		private ConvertTask _converter;
		private string _watermarkImagePath = "";

		private bool _engineSubtitleAvailable;
		private bool _watermarkChoosed;

		private bool _flagShowWatermarkImageTip;
		/// <summary>The row's watermarks as the dialog lists and edits them (bound to ConvertTask.WatermarksSource).</summary>
		private readonly BindingSource bsWatermark = new BindingSource();

		// The aspect list's crop mode: "Crop" (TaskItem.IsCrop) and "Keep" (TaskItem.IsCropOriginal).
		private bool isCrop;
		private bool isCropOriginal;

		// The subtitle position: top, middle or bottom (UpdateMarginV_ModeButtonStatus).
		private bool subtitleAtTop;
		private bool subtitleAtMiddle;
		private bool subtitleAtBottom;

		/// <summary>The row's watermarks as they were when the dialog opened (RestoreWatermarks).</summary>
		private Watermark[] originalWatermarks;

		/// <summary>The pages whose controls are loaded from the task; each is loaded once, when first shown.</summary>
		private readonly System.Collections.Generic.HashSet<TabPage> loadedPages = new System.Collections.Generic.HashSet<TabPage>();

		/// <summary>The window over the player in which the watermarks are placed.</summary>
		private FormPlayerWatermarkMask watermarkMask;

		public FormEdit(TaskItem task)
		{
			ConvertTask = task;
			// The dialog edits a copy of the row's task; OK hands it to the row (SaveToTask).
			FFMpegConvertTask = Framework.Helper.CloneHelper.DeepClone(task.Task);
			isCrop = task.IsCrop;
			isCropOriginal = task.IsCropOriginal;
			originalWatermarks = Framework.Helper.CloneHelper.DeepClone(System.Linq.Enumerable.ToArray(System.Linq.Enumerable.OfType<Watermark>(task.WatermarksSource)));
			InitializeComponent();
			InitTheme();
			ApplyLanguage();
			AttachEventHandlers();
		}

		private static object Translate(object key, object text)
		{
			return CommonUtility.LangHelper.GetLang((string)key, (string)text);
		}

		private static bool IsButtonSelected(TileButton button)
		{
			return button.IsSelected;
		}

		private static Rectangle CreateRectRgn(int left, int top, int right, int bottom)
		{
			return Rectangle.FromLTRB(left, top, right, bottom);
		}

		private static void SetRegion(Control control, Rectangle region)
		{
			control.Region = new Region(region);
		}

		private void AttachPlayer(PlayerSupport.PlayerHelper.BasePlayer player)
		{
			player.Initialize();
		}

		/// <summary>The rows ask for the crop page as "Size" and the effect page as "Advanced".</summary>
		private void SelectTabPage(string tab)
		{
			ShowTabPage(tab == "Size" ? (string)btnCrop.Tag : tab == "Advanced" ? (string)btnEffect.Tag : tab);
		}

		private void TabControl_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			TabPage page = TabControl.SelectedTab;
			if (page == tpCrop)
				InitCropTab();
			else if (page == tbEffect)
				InitEffectTab();
			else if (page == tbWaterMark)
				InitWatermarkTab();
			else if (page == tbSubtitle)
				InitSubtitleTab();
			else if (page == tbAudio)
				InitAudioTab();
			if (watermarkMask != null)
				watermarkMask.Visible = page == tbWaterMark;
		}

		private void InitCropTab()
		{
			if (loadedPages.Add(tpCrop))
				InitFrame();
		}

		private void InitEffectTab()
		{
			if (!loadedPages.Add(tbEffect))
				return;
			UpdateEffectValue();
			lbSpeedV.Text = FFMpegConvertTask.pts_rate.ToString();
			lbContrastV.Text = tbContrast.Value.ToString();
			lbBrightnessV.Text = tbBrightness.Value.ToString();
			lbSaturationV.Text = tbSaturation.Value.ToString();
		}

		private void InitAudioTab()
		{
			if (!loadedPages.Add(tbAudio))
				return;
			UpdateVolumeValue();
			lbVolumeV.Text = tbVolume.Value.ToString();
		}

		private void InitSubtitleTab()
		{
			if (loadedPages.Add(tbSubtitle))
				LoadSubtitleSettings();
		}

		/// <summary>Lists the row's watermarks and opens the window in which they are placed over the player.</summary>
		private void InitWatermarkTab()
		{
			if (!loadedPages.Add(tbWaterMark))
				return;
			OnWatermarksListChanged(bsWatermark, new System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, -1));
			for (int i = 0; i < bsWatermark.Count; i++)
				OnWatermarksListChanged(bsWatermark, new System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemAdded, i));
			watermarkMask = new FormPlayerWatermarkMask(picPlayer, this);
			watermarkMask.WatermarksSource.DataSource = bsWatermark;
			// The window follows the list's selection, as the player's does; else its own stale
			// position, copied back to the list, would undo a selection made here.
			bsWatermark.CurrentChanged += (s, e) => watermarkMask.WatermarksSource.Position = bsWatermark.Position;
			watermarkMask.Show();
		}

		/// <summary>Crop mode back to the source state: keep the original frame.</summary>
		private void ResetCropMode()
		{
			isCropOriginal = true;
			isCrop = false;
		}

		/// <summary>Shows the crop rectangle in the boxes without the boxes writing it back.</summary>
		private void UpdateCropInfo(RectangleF crop, Size size)
		{
			_isLoading = true;
			SetCropSize(crop, size);
			_isLoading = false;
		}

		/// <summary>A crop typed into the boxes moves the crop window; the boxes' limits keep it inside the picture.</summary>
		private void udCrop_ValueChanged(object sender, System.EventArgs e)
		{
			var mask = chkCrop.Tag as FormPlayerMask;
			if (_isLoading || mask == null)
				return;
			mask.TargetRectangle = new RectangleF(udCropX.Value, udCropY.Value, udCropW.Value, udCropH.Value);
		}

		/// <summary>The player size that shows the output's aspect ratio inside the player area.</summary>
		private Size GetPlayerSizeFromAspectRatio()
		{
			Size area = pnlPlayer.ClientSize;
			var task = FFMpegConvertTask;
			if (task == null || task.out_reso_w <= 0 || task.out_reso_h <= 0 || area.Width <= 0 || area.Height <= 0)
				return picPlayer.Size;
			float scale = System.Math.Min((float)area.Width / task.out_reso_w, (float)area.Height / task.out_reso_h);
			return new Size((int)(task.out_reso_w * scale), (int)(task.out_reso_h * scale));
		}

		/// <summary>Shows the edited copy in the preview.</summary>
		private void ParameterChanged()
		{
			FFMpegConvertTask.change = true;
			picPlayer.VPCls?.set_parameters(FFMpegConvertTask);
		}

		/// <summary>A placed watermark keeps its rectangle from now on.</summary>
		private void PrepareWatermark(Watermark watermark)
		{
			watermark.IsSetRectangle = true;
		}

		/// <summary>
		/// The edited copy; once the subtitle page has been loaded, its subtitle is the one the page
		/// describes (none when the path box is empty).
		/// </summary>
		private ConvertTask BuildTask()
		{
			var task = FFMpegConvertTask;
			if (loadedPages.Contains(tbSubtitle))
			{
				task.sub_info = string.IsNullOrWhiteSpace(txtSubtitle.Text) ? null : GetSubtitleInfo(txtSubtitle.Text);
				if (task.sub_info != null)
					task.subtitle_stream = -1;
			}
			return task;
		}

		/// <summary>Closing without saving puts the row's watermarks back as they were.</summary>
		private void DeleteWatermarkTempFiles()
		{
			RestoreWatermarks();
		}

		/// <summary>An ASS colour "&amp;HAABBGGRR" (after the given prefix) as a colour; empty when it does not parse.</summary>
		private static Color ParseAssColor(string bgr, string prefix)
		{
			string hex = (bgr ?? string.Empty).Replace(prefix, string.Empty).Trim().TrimStart('&', 'H', 'h').TrimEnd('&');
			if (!uint.TryParse(hex, System.Globalization.NumberStyles.HexNumber, System.Globalization.CultureInfo.InvariantCulture, out uint v))
				return Color.Empty;
			return Color.FromArgb((int)(v >> 24), (int)(v & 0xFF), (int)((v >> 8) & 0xFF), (int)((v >> 16) & 0xFF));
		}

		/// <summary>The GDI character set of a Windows code page (1, the default set, for the others).</summary>
		private static byte CharSetOfCodePage(int codePage)
		{
			switch (codePage)
			{
				case 874: return 222;
				case 932: return 128;
				case 936: return 134;
				case 949: return 129;
				case 950: return 136;
				case 1250: return 238;
				case 1251: return 204;
				case 1253: return 161;
				case 1254: return 162;
				case 1255: return 177;
				case 1256: return 178;
				case 1257: return 186;
				default: return 1;
			}
		}

		// The dialog's skin: button and slider images (the art is missing; these are the resource
		// table's placeholders) and the subtitle style list's colours.
		private static Image GetPrimaryButtonNormalImage() => Resources.BrowseButtonNormal;
		private static Image GetPrimaryButtonHoverImage() => Resources.BrowseButtonHover;
		private static Image GetPrimaryButtonDownImage() => Resources.BrowseButtonDown;
		private static Image GetSecondaryButtonNormalImage() => Resources.FontButtonNormal;
		private static Image GetSecondaryButtonHoverImage() => Resources.FontButtonHover;
		private static Image GetSecondaryButtonDownImage() => Resources.FontButtonDown;
		private static Image GetRemoveButtonNormalImage() => new Bitmap(32, 32);
		private static Image GetRemoveButtonHoverImage() => new Bitmap(32, 32);
		private static Image GetRemoveButtonDownImage() => new Bitmap(32, 32);
		private static Image GetSliderThumbImage() => new Bitmap(12, 12);
		private static Image GetStyleComboArrowImage() => Resources.downbtn_small;
		private static void SetStyleComboUseSystemStyle(ImageComboBoxSubtitleStyles c, bool value) => c.DrawMode = value ? DrawMode.Normal : DrawMode.OwnerDrawFixed;
		private static void SetStyleComboBorderColor(ImageComboBoxSubtitleStyles c, Color value) => c.BorderColor = value;
		private static void SetStyleComboBorderHoverColor(ImageComboBoxSubtitleStyles c, Color value) => c.HoverBorderColor = value;
		private static void SetStyleComboBackColor(ImageComboBoxSubtitleStyles c, Color value) => c.BackColor = value;
		private static void SetStyleComboArrowColor(ImageComboBoxSubtitleStyles c, Color value) => c.IconForeColor = value;
		private static void SetStyleComboDropDownBorderColor(ImageComboBoxSubtitleStyles c, Color value) => c.DropDownBorderColor = value;
		private static void SetStyleComboItemSelectedBackColor(ImageComboBoxSubtitleStyles c, Color value) => c.DropDownSelectedBackColor = value;
		private static void SetStyleComboItemHoverBackColor(ImageComboBoxSubtitleStyles c, Color value) => c.DropDownHoverBackColor = value;
		private static void SetStyleComboItemSeparatorColor(ImageComboBoxSubtitleStyles c, Color value) => c.NormalBorderColorDropDown = value;
		private static void SetStyleComboItemSelectedForeColor(ImageComboBoxSubtitleStyles c, Color value) => c.DropDownSelectedForeColor = value;
		private static void SetStyleComboDropDownBackColor(ImageComboBoxSubtitleStyles c, Color value) => c.DropDownBackColor = value;
		private static void SetStyleComboArrowImage(ImageComboBoxSubtitleStyles c, Image value) => c.ArrowImage = value;
	}
}
