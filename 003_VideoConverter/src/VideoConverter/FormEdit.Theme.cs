/*
 * Applies the dark visual theme of the edit form: one method sets the form and tab-button colours,
 * assigns the normal, hover and pressed images of the image buttons, gives every slider the same
 * thumb image and styles the subtitle style combo box. It reads ConvertTask only to pick the
 * preview placeholder, so that property has to be assigned before InitTheme runs for an audio task
 * to show its placeholder image.
 */
using AppCore;
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;
using System.Drawing;
using System.Windows.Forms;
using VideoConverter.Properties;

namespace VideoConverter
{
    public partial class FormEdit : FormSkinFramePop
    {
        /// <summary>
        /// The task being edited; it may be null, and InitTheme then treats it like a non-audio
        /// task.
        /// </summary>
        public TaskItem ConvertTask { get; set; }

        /// <summary>
        /// Sets theme state only, and can be called again after ConvertTask changes to refresh the
        /// preview placeholder.
        /// </summary>
        private void InitTheme()
        {
            // An audio task has no video frame to show, so the preview gets an audio image; a
            // video task or a null task clears the image to null.
            picPlayer.Image = ((ConvertTask != null && ConvertTask.IsAudio) ? Resources.GetAudioImage() : null);
            BackColor = Color.FromArgb(61, 57, 58);
            // The six panel buttons share one colour 14 units darker per channel than the form
            // background, for example 61 becomes 47 in red, which sets them off as a strip against
            // the form.
            btnRotate.BackColor = Color.FromArgb(47, 43, 44);
            btnCrop.BackColor = Color.FromArgb(47, 43, 44);
            btnEffect.BackColor = Color.FromArgb(47, 43, 44);
            btnWaterMark.BackColor = Color.FromArgb(47, 43, 44);
            btnSubtitle.BackColor = Color.FromArgb(47, 43, 44);
            BtnAudio.BackColor = Color.FromArgb(47, 43, 44);
            // The four rotate and flip buttons each take a fixed normal, hover and down image set
            // from the resources.
            btnR90.NormalImage = Resources.BtnR90_Normal_Edit;
            btnR90.HoverImage = Resources.BtnR90_Hover_Edit;
            btnR90.DownImage = Resources.BtnR90_Down_Edit;
            btnL90.NormalImage = Resources.BtnL90_Normal_Edit;
            btnL90.HoverImage = Resources.BtnL90_Hover_Edit;
            btnL90.DownImage = Resources.BtnL90_Down_Edit;
            btnRotateV180.NormalImage = Resources.BtnRotateV180_Normal_Edit;
            btnRotateV180.HoverImage = Resources.BtnRotateV180_Hover_Edit;
            btnRotateV180.DownImage = Resources.BtnRotateV180_Down_Edit;
            btnRotateH180.NormalImage = Resources.BtnRotateH180_Normal_Edit;
            btnRotateH180.HoverImage = Resources.BtnRotateH180_Hover_Edit;
            btnRotateH180.DownImage = Resources.BtnRotateH180_Down_Edit;
            // Browse-style actions (subtitle path, add image watermark) use the primary image set
            // and their companion actions (font, add text) use the secondary set, so paired
            // buttons look consistent.
            btnSubtitlePath.NormalImage = GetPrimaryButtonNormalImage();
            btnSubtitlePath.HoverImage = GetPrimaryButtonHoverImage();
            btnSubtitlePath.DownImage = GetPrimaryButtonDownImage();
            btnSubtitleFont.NormalImage = GetSecondaryButtonNormalImage();
            btnSubtitleFont.HoverImage = GetSecondaryButtonHoverImage();
            btnSubtitleFont.DownImage = GetSecondaryButtonDownImage();
            // The subtitle previous and next buttons expose ImageNormal, ImageHover and ImageDown
            // rather than NormalImage and similar, so they take a separate assignment pattern.
            btnPre.ImageNormal = Resources.BtnSubPre;
            btnPre.ImageHover = Resources.BtnSubPreHover;
            btnPre.ImageDown = Resources.BtnSubPreDown;
            btnNext.ImageNormal = Resources.BtnSubNext;
            btnNext.ImageHover = Resources.BtnSubNextHover;
            btnNext.ImageDown = Resources.BtnSubNextDown;
            btnWatermarkAddImage.NormalImage = GetPrimaryButtonNormalImage();
            btnWatermarkAddImage.HoverImage = GetPrimaryButtonHoverImage();
            btnWatermarkAddImage.DownImage = GetPrimaryButtonDownImage();
            btnWatermarkAddText.NormalImage = GetSecondaryButtonNormalImage();
            btnWatermarkAddText.HoverImage = GetSecondaryButtonHoverImage();
            btnWatermarkAddText.DownImage = GetSecondaryButtonDownImage();
            // The remove button gets its own image set, separate from the add buttons above.
            btnWatermarkRemove.NormalImage = GetRemoveButtonNormalImage();
            btnWatermarkRemove.HoverImage = GetRemoveButtonHoverImage();
            btnWatermarkRemove.DownImage = GetRemoveButtonDownImage();
            // The play button carries two image sets: play images for the unchecked state and stop
            // images for the checked state.
            btnPlay.NormalImage = Resources.BtnPlayNormal;
            btnPlay.HoverImage = Resources.BtnPlayHover;
            btnPlay.DownImage = Resources.BtnPlayDown;
            btnPlay.NormalImageChecked = Resources.BtnStopNormal;
            btnPlay.HoverImageChecked = Resources.BtnStopHover;
            btnPlay.DownImageChecked = Resources.BtnStopDown;
            // The volume button likewise has a muted variant of each image, six images in all.
            btnPlayerVolume.NormalImage = Resources.BtnSpeaker;
            btnPlayerVolume.NormalImageMuted = Resources.BtnSpeakerMuted;
            btnPlayerVolume.HoverImage = Resources.BtnSpeakerHover;
            btnPlayerVolume.DownImage = Resources.BtnSpeakerDown;
            btnPlayerVolume.HoverImageMuted = Resources.BtnSpeakerMutedHover;
            btnPlayerVolume.DownImageMuted = Resources.BtnSpeakerMutedDown;
            // The progress bar and the other sliders share
            // GetSliderThumbImage.
            tbProgressBar.ThumbImage = GetSliderThumbImage();
            tbBrightness.ThumbImage = GetSliderThumbImage();
            tbContrast.ThumbImage = GetSliderThumbImage();
            tbSaturation.ThumbImage = GetSliderThumbImage();
            tbSubtitleP.ThumbImage = GetSliderThumbImage();
            tbSubtitleT.ThumbImage = GetSliderThumbImage();
            tbWaterMarkT.ThumbImage = GetSliderThumbImage();
            tbVolume.ThumbImage = GetSliderThumbImage();
            tbSpeed.ThumbImage = GetSliderThumbImage();
            // System styling is switched off first so that the custom colours set next take effect
            // on the combo box.
            SetStyleComboUseSystemStyle(cmbSubtitleStyle, false);
            SetStyleComboBorderColor(cmbSubtitleStyle, Color.FromArgb(78, 90, 108));
            SetStyleComboBorderHoverColor(cmbSubtitleStyle, Color.FromArgb(205, 207, 210));
            SetStyleComboBackColor(cmbSubtitleStyle, Color.FromArgb(255, 255, 255));
            SetStyleComboArrowColor(cmbSubtitleStyle, Color.FromArgb(110, 119, 132));
            SetStyleComboArrowColor(cmbSubtitleStyle, Color.FromArgb(110, 119, 132));
            SetStyleComboArrowColor(cmbSubtitleStyle, Color.FromArgb(110, 119, 132));
            SetStyleComboDropDownBorderColor(cmbSubtitleStyle, Color.FromArgb(78, 90, 108));
            // Selected and hovered items use two close blues, the hover one a little lighter, for
            // example 53 against 39 in red, so each state can be told apart.
            SetStyleComboItemSelectedBackColor(cmbSubtitleStyle, Color.FromArgb(39, 111, 153));
            SetStyleComboItemHoverBackColor(cmbSubtitleStyle, Color.FromArgb(53, 127, 171));
            SetStyleComboItemSeparatorColor(cmbSubtitleStyle, Color.FromArgb(205, 207, 210));
            SetStyleComboItemSelectedForeColor(cmbSubtitleStyle, Color.FromArgb(255, 255, 255));
            SetStyleComboDropDownBackColor(cmbSubtitleStyle, Color.FromArgb(255, 255, 255));
            // The arrow image is set last, after the arrow colour.
            SetStyleComboArrowImage(cmbSubtitleStyle, GetStyleComboArrowImage());
        }
    }
}
