/*
 * Asks for confirmation before the edit form closes unless it was accepted with OK, and detaches
 * the binding's position-change handler once it has closed. A font dialog is also seeded from the
 * stored caption font and color, and whatever the user picks is written back to those options.
 */
using System;
using System.Drawing;
using System.Reactive;
using System.Reactive.Linq;
using System.Reactive.Subjects;
using System.Reactive.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using AssemConverter;
using Framework;
using Framework.Extension;
using CommonUtility;
using Utils.WinAPI.Key;
using AppCore;
using Controls;
using VideoConverter.Properties;

namespace VideoConverter
{
    [DesignerGenerated()]
    public partial class FormEdit : FormSkinFramePop
    {
        #region 이벤트 처리

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // Only a close without an OK result, such as Cancel or the title-bar button, asks for
            // confirmation.
            if (DialogResult != DialogResult.OK)
            {
                var message = LangHelper.GetLang("F02902", "작업이 취소 되었어요. 취소 하시겠어요?\n취소된 파일을 복원 하려면 원본 파일을 선택해 변환 해 주세요.");

                if (UI.MessageWarningYesNo($"{Text}", message) != DialogResult.Yes)
                {
                    // Setting Cancel keeps the form open, and returning early skips the base call,
                    // so FormClosing subscribers are not notified of an aborted close.
                    e.Cancel = true;
                    return;
                }
            }

            base.OnFormClosing(e);
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            // 바인딩 객체 이벤트 처리기 제거.
            _bindFile.PositionChanged -= BindFilePositionChanged;

            base.OnFormClosed(e);
        }

        #endregion

        #region 폰트 (폰트 채우기 버튼에 설정)

        /// <summary>
        /// 폰트 선택 버튼을 표시 합니다. (자막 편집 폼)
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ShowButtonFont(Object sender, EventArgs e)
        {
            fontDialog.FontMustExist = true;
            fontDialog.ShowColor = true;
            fontDialog.AllowVerticalFonts = true;
            fontDialog.AllowScriptChange = true;

            // Both values are seeded from the stored options, so the dialog opens on the current
            // settings.
            fontDialog.Font = Options.CapFont;
            fontDialog.Color = Options.CapBackground;

            // Dismissing the dialog leaves the options unchanged.
            if (fontDialog.ShowDialog(this) != DialogResult.OK)
                return;

            var fontName = fontDialog.Font.FontFamily.GetName(0);
            var fontSize = fontDialog.Font.Size;

            Options.CapBackground = fontDialog.Color;
            // Only the family name and size carry into the stored font, which is created with the
            // default style.
            Options.CapFont = new Font(fontName, fontSize);
        }

        #endregion
    }
}
