/*
 * Builds the handler that refreshes the radio button's look whenever its checked state changes. In
 * button appearance, it first runs the supplied appearance handler. It then picks a background
 * image and a foreground image for the current disabled/checked combination, falling back to less
 * specific images when one is null, and applies borderless flat styling. In any other appearance
 * it restores standard flat style. In both cases the text colour is updated.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace VideoConverter
{
    /// <summary>
    /// 带图像效果的自定义单选按钮
    /// </summary>
    public partial class GImageRadioButton : RadioButton
    {
        /// <summary>
        /// 选中状态改变时刷新图像、颜色与样式
        /// </summary>
        private EventHandler CreateCheckedChangedHandler(EventHandler appearanceChanged)
        {
            // The returned delegate captures appearanceChanged and calls it only while Appearance
            // is Button, so the caller's handler never runs for the classic radio look.
            return delegate(object sender, EventArgs args) {
                if (base.Appearance == Appearance.Button) {
                    appearanceChanged(sender, args);

                    // The background falls back from the most specific image towards
                    // BackgroundNormalImage. For example, when disabled and checked with no
                    // BackgroundDisableCheckedImage, BackgroundDisableImage is used, or
                    // BackgroundNormalImage if that is null too. A null result simply clears the
                    // background.
                    Image backgroundImage;
                    if (!this.Disabled) {
                        if (!this.Checked) {
                            backgroundImage = this.BackgroundNormalImage;
                        }
                        else {
                            backgroundImage = this.BackgroundDownImage;
                            if (backgroundImage == null) {
                                backgroundImage = this.BackgroundNormalImage;
                            }
                        }
                    }
                    else if (!this.Checked) {
                        backgroundImage = this.BackgroundDisableImage;
                        if (backgroundImage == null) {
                            backgroundImage = this.BackgroundNormalImage;
                        }
                    }
                    else {
                        backgroundImage = this.BackgroundDisableCheckedImage;
                        if (backgroundImage == null) {
                            backgroundImage = this.BackgroundDisableImage;
                            if (backgroundImage == null) {
                                backgroundImage = this.BackgroundNormalImage;
                            }
                        }
                    }
                    this.BackgroundImage = backgroundImage;

                    Image image;
                    if (!this.Disabled) {
                        if (!this.Checked) {
                            image = this.NormalImage;
                        }
                        else {
                            image = this.NormalImageChecked;
                            if (image == null) {
                                image = this.NormalImage;
                            }
                        }
                    }
                    else if (!this.Checked) {
                        image = this.DisableImage;
                        if (image == null) {
                            image = this.NormalImage;
                        }
                    }
                    else {
                        // Unlike the background chain, the disabled-checked image falls back to
                        // NormalImageChecked and then NormalImage, so a checked control keeps its
                        // checked picture when no disabled variant exists.
                        image = this.DisableImageChecked;
                        if (image == null) {
                            image = this.NormalImageChecked;
                            if (image == null) {
                                image = this.NormalImage;
                            }
                        }
                    }
                    this.Image = image;

                    this.FlatStyle = FlatStyle.Flat;
                    this.FlatAppearance.BorderSize = 0;
                    this.FlatAppearance.CheckedBackColor = this.CheckedBackColor;
                    // While checked, the press and hover colours equal CheckedBackColor, so
                    // pointing at a selected button does not change its highlight.
                    this.FlatAppearance.MouseDownBackColor = (!this.Checked) ? this.MouseDownBackColor : this.CheckedBackColor;
                    this.FlatAppearance.MouseOverBackColor = (!this.Checked) ? this.MouseOverBackColor : this.CheckedBackColor;
                }
                else {
                    base.FlatStyle = FlatStyle.Standard;
                }
                // An empty NormalForeColor leaves ForeColor untouched. CheckedForeColor applies
                // only when the control is checked and that colour is set.
                Color c = this.NormalForeColor;
                if (!c.IsEmpty)
                {
                    this.ForeColor = (this.Checked && !this.CheckedForeColor.IsEmpty) ? this.CheckedForeColor : this.NormalForeColor;
                }
                this.Disabled = this.Disabled;
            };
        }
    }
}
