/*
 * Keeps a radio button's look in step with the mouse. Each handler picks a background image, a
 * foreground image and a text color for the current checked and disabled state. Optional images
 * fall back through a chain that ends at the normal one. In Button appearance the handlers swap
 * images and pass the chosen image to GraphProvider with fill and text colors; in other
 * appearances they only set ControlState. HandleEnabledChanged mirrors Enabled into Disabled,
 * which the Leave and Up handlers read to choose disabled visuals.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace VideoConverter
{
    public partial class GImageRadioButton : RadioButton
    {
        /// <summary>
        /// Shows hover visuals. Unlike the Leave and Up handlers, it does not consult Disabled.
        /// </summary>
        private void HandleMouseEnter(object sender, EventArgs args)
        {
            if (base.Appearance == Appearance.Button)
            {
                Image backgroundImage;
                if (!base.Checked)
                {
                    backgroundImage = this.BackgroundHoverImage ?? this.BackgroundNormalImage;
                }
                else
                {
                    // Example: checked with no BackgroundHoverCheckedImage but a
                    // BackgroundDownImage set, the pressed background stays while hovering. With
                    // neither set, BackgroundNormalImage is used.
                    backgroundImage = this.BackgroundHoverCheckedImage ?? this.BackgroundDownImage ?? this.BackgroundNormalImage;
                }
                this.BackgroundImage = backgroundImage;
                Image image;
                if (!base.Checked)
                {
                    image = this.HoverImage ?? this.NormalImage;
                }
                else
                {
                    image = this.HoverImageChecked ?? this.NormalImageChecked ?? this.NormalImage;
                }
                this.Image = image;
                // The image is read back through the Image property rather than taken from the
                // local, and that value is what GraphProvider receives.
                object currentImage = this.Image;
                Color color1;
                if (!base.Checked)
                {
                    color1 = this.GetNormalFillColor();
                }
                else
                {
                    color1 = this.GetCheckedFillColor();
                }
                // Checked state decides the fill color: unchecked uses the normal fill, checked
                // the checked fill.
                GraphProvider.SetColor(currentImage, color1);
                object textImage = this.Image;
                Color color2;
                if (!base.Checked)
                {
                    color2 = this.GetForeFillColor();
                }
                else
                {
                    // Checked text is colored with GetCheckedFillColor, the same call as the
                    // checked image fill, not a separate text color.
                    color2 = this.GetCheckedFillColor();
                }
                GraphProvider.SetTextColor(textImage, color2);
            }
            else
            {
                // Outside Button appearance no images are swapped; ControlState alone records the
                // hover.
                this.ControlState = ControlState.Hover;
            }
            // Text color is only managed when NormalForeColor is set; an empty NormalForeColor
            // leaves ForeColor untouched. CheckedForeColor beats HoverForeColor, so a checked
            // button keeps its checked text color under the cursor.
            if (!this.NormalForeColor.IsEmpty)
            {
                Color foreColor;
                if (base.Checked && !this.CheckedForeColor.IsEmpty)
                {
                    foreColor = this.CheckedForeColor;
                }
                else if (!this.HoverForeColor.IsEmpty)
                {
                    foreColor = this.HoverForeColor;
                }
                else
                {
                    foreColor = this.NormalForeColor;
                }
                base.ForeColor = foreColor;
            }
        }

        /// <summary>
        /// Restores resting visuals. Each choice splits into four cases: enabled or disabled,
        /// crossed with checked or unchecked.
        /// </summary>
        private void HandleMouseLeave(object sender, EventArgs args)
        {
            if (base.Appearance == Appearance.Button)
            {
                Image backgroundImage;
                if (!this.Disabled)
                {
                    if (!base.Checked)
                    {
                        backgroundImage = this.BackgroundNormalImage;
                    }
                    else
                    {
                        backgroundImage = this.BackgroundDownImage ?? this.BackgroundNormalImage;
                    }
                }
                else if (!base.Checked)
                {
                    backgroundImage = this.BackgroundDisableImage ?? this.BackgroundNormalImage;
                }
                else
                {
                    // Disabled and checked: tries the disabled-checked background, then the plain
                    // disabled one, then the normal one.
                    backgroundImage = this.BackgroundDisableCheckedImage ?? this.BackgroundDisableImage ?? this.BackgroundNormalImage;
                }
                this.BackgroundImage = backgroundImage;
                Image image;
                if (!this.Disabled)
                {
                    if (!base.Checked)
                    {
                        image = this.NormalImage;
                    }
                    else
                    {
                        image = this.NormalImageChecked ?? this.NormalImage;
                    }
                }
                else if (!base.Checked)
                {
                    image = this.DisableImage ?? this.NormalImage;
                }
                else
                {
                    // The same three-step fallback as the background, applied to the foreground
                    // image.
                    image = this.DisableImageChecked ?? this.NormalImageChecked ?? this.NormalImage;
                }
                this.Image = image;
                object currentImage = this.Image;
                Color color1;
                if (!base.Checked)
                {
                    color1 = this.GetNormalFillColor();
                }
                else
                {
                    color1 = this.GetCheckedFillColor();
                }
                GraphProvider.SetColor(currentImage, color1);
                object textImage = this.Image;
                Color color2;
                if (!base.Checked)
                {
                    color2 = this.GetForeFillColor();
                }
                else
                {
                    color2 = this.GetCheckedFillColor();
                }
                GraphProvider.SetTextColor(textImage, color2);
            }
            else
            {
                // Non-button appearance returns to Normal whatever Disabled holds.
                this.ControlState = ControlState.Normal;
            }
            if (!this.NormalForeColor.IsEmpty)
            {
                Color foreColor;
                // Example: disabled and checked, with DisableCheckedForeColor empty and
                // DisableForeColor set, gives DisableForeColor. With both empty, the text returns
                // to NormalForeColor.
                if (!this.Disabled)
                {
                    if (base.Checked && !this.CheckedForeColor.IsEmpty)
                    {
                        foreColor = this.CheckedForeColor;
                    }
                    else
                    {
                        foreColor = this.NormalForeColor;
                    }
                }
                else if (!base.Checked)
                {
                    if (!this.DisableForeColor.IsEmpty)
                    {
                        foreColor = this.DisableForeColor;
                    }
                    else
                    {
                        foreColor = this.NormalForeColor;
                    }
                }
                else if (!this.DisableCheckedForeColor.IsEmpty)
                {
                    foreColor = this.DisableCheckedForeColor;
                }
                else if (!this.DisableForeColor.IsEmpty)
                {
                    foreColor = this.DisableForeColor;
                }
                else
                {
                    foreColor = this.NormalForeColor;
                }
                base.ForeColor = foreColor;
            }
        }

        /// <summary>
        /// Shows pressed visuals. Button appearance swaps images for any mouse button and click
        /// count. The other appearance sets Pressed only for a single left click, so the second
        /// press of a double click does not set it.
        /// </summary>
        private void HandleMouseDown(object sender, MouseEventArgs args)
        {
            if (base.Appearance == Appearance.Button)
            {
                // The down background does not depend on Checked: both states use
                // BackgroundDownImage, or the normal image when it is missing.
                this.BackgroundImage = this.BackgroundDownImage ?? this.BackgroundNormalImage;
                Image image;
                if (!base.Checked)
                {
                    image = this.DownImage ?? this.NormalImage;
                }
                else
                {
                    image = this.DownImageChecked ?? this.NormalImageChecked ?? this.NormalImage;
                }
                this.Image = image;
                object currentImage = this.Image;
                Color color1;
                if (!base.Checked)
                {
                    color1 = this.GetNormalFillColor();
                }
                else
                {
                    color1 = this.GetCheckedFillColor();
                }
                GraphProvider.SetColor(currentImage, color1);
                object textImage = this.Image;
                Color color2;
                if (!base.Checked)
                {
                    color2 = this.GetForeFillColor();
                }
                else
                {
                    color2 = this.GetCheckedFillColor();
                }
                GraphProvider.SetTextColor(textImage, color2);
            }
            else if (args.Button == MouseButtons.Left && args.Clicks == 1)
            {
                this.ControlState = ControlState.Pressed;
            }
            if (!this.NormalForeColor.IsEmpty)
            {
                Color foreColor;
                // CheckedForeColor beats DownForeColor, so when a checked color is set, pressing a
                // checked button leaves its text color unchanged.
                if (base.Checked && !this.CheckedForeColor.IsEmpty)
                {
                    foreColor = this.CheckedForeColor;
                }
                else if (!this.DownForeColor.IsEmpty)
                {
                    foreColor = this.DownForeColor;
                }
                else
                {
                    foreColor = this.NormalForeColor;
                }
                base.ForeColor = foreColor;
            }
        }

        /// <summary>
        /// Settles visuals after release by testing where the cursor is now, not where the press
        /// began.
        /// </summary>
        private void HandleMouseUp(object sender, MouseEventArgs args)
        {
            // A form that is closing or already disposed stops the handler before it touches
            // images or calls Invalidate. A control whose FindForm returns null carries on.
            Form form = base.FindForm();
            if (form != null && (form.IsDisposed || form.Disposing))
            {
                return;
            }
            // The cursor is converted to client coordinates once here, for the text-color test
            // further down. The image branch instead tests the screen cursor against the screen
            // bounds, which covers the same area.
            Point clientPoint = base.PointToClient(Control.MousePosition);
            if (base.Appearance == Appearance.Button)
            {
                // A disabled control ignores the cursor position and gets disabled images. Unlike
                // HandleMouseLeave, the background choice here does not depend on Checked.
                if (this.Disabled)
                {
                    this.BackgroundImage = this.BackgroundDisableImage ?? this.BackgroundNormalImage;
                    Image disabledImage;
                    if (!base.Checked)
                    {
                        disabledImage = this.DisableImage ?? this.NormalImage;
                    }
                    else
                    {
                        disabledImage = this.DisableImageChecked ?? this.NormalImageChecked ?? this.NormalImage;
                    }
                    this.Image = disabledImage;
                }
                else
                {
                    Rectangle screenBounds = base.RectangleToScreen(base.ClientRectangle);
                    // If the cursor is still over the control after release, it gets hover images
                    // with the same fallbacks as HandleMouseEnter. Otherwise it gets the resting
                    // images chosen as in HandleMouseLeave.
                    if (screenBounds.Contains(Control.MousePosition))
                    {
                        Image backgroundImage;
                        if (!base.Checked)
                        {
                            backgroundImage = this.BackgroundHoverImage ?? this.BackgroundNormalImage;
                        }
                        else
                        {
                            backgroundImage = this.BackgroundHoverCheckedImage ?? this.BackgroundDownImage ?? this.BackgroundNormalImage;
                        }
                        this.BackgroundImage = backgroundImage;
                        Image image;
                        if (!base.Checked)
                        {
                            image = this.HoverImage ?? this.NormalImage;
                        }
                        else
                        {
                            image = this.HoverImageChecked ?? this.NormalImageChecked ?? this.NormalImage;
                        }
                        this.Image = image;
                    }
                    else
                    {
                        Image backgroundImage;
                        if (!base.Checked)
                        {
                            backgroundImage = this.BackgroundNormalImage;
                        }
                        else
                        {
                            backgroundImage = this.BackgroundDownImage ?? this.BackgroundNormalImage;
                        }
                        this.BackgroundImage = backgroundImage;
                        Image image;
                        if (!base.Checked)
                        {
                            image = this.NormalImage;
                        }
                        else
                        {
                            image = this.NormalImageChecked ?? this.NormalImage;
                        }
                        this.Image = image;
                    }
                }
                // Fill and text colors are applied on every Button-appearance path, the disabled
                // one included.
                object currentImage = this.Image;
                Color color1;
                if (!base.Checked)
                {
                    color1 = this.GetNormalFillColor();
                }
                else
                {
                    color1 = this.GetCheckedFillColor();
                }
                GraphProvider.SetColor(currentImage, color1);
                object textImage = this.Image;
                Color color2;
                if (!base.Checked)
                {
                    color2 = this.GetForeFillColor();
                }
                else
                {
                    color2 = this.GetCheckedFillColor();
                }
                GraphProvider.SetTextColor(textImage, color2);
            }
            else if (args.Button == MouseButtons.Left && args.Clicks == 1)
            {
                ControlState controlState;
                // Non-button appearance, after a single left click: Hover if enabled and the
                // cursor is inside, otherwise Normal.
                if (!this.Disabled && base.RectangleToScreen(base.ClientRectangle).Contains(Control.MousePosition))
                {
                    controlState = ControlState.Hover;
                }
                else
                {
                    controlState = ControlState.Normal;
                }
                this.ControlState = controlState;
            }
            if (!this.NormalForeColor.IsEmpty)
            {
                Color foreColor;
                if (!this.Disabled)
                {
                    if (base.Checked && !this.CheckedForeColor.IsEmpty)
                    {
                        foreColor = this.CheckedForeColor;
                    }
                    else if (!base.ClientRectangle.Contains(clientPoint))
                    {
                        foreColor = this.NormalForeColor;
                    }
                    else if (!this.HoverForeColor.IsEmpty)
                    {
                        foreColor = this.HoverForeColor;
                    }
                    else
                    {
                        foreColor = this.NormalForeColor;
                    }
                }
                else if (!base.Checked)
                {
                    if (!this.DisableForeColor.IsEmpty)
                    {
                        foreColor = this.DisableForeColor;
                    }
                    else
                    {
                        foreColor = this.NormalForeColor;
                    }
                }
                else if (!this.DisableCheckedForeColor.IsEmpty)
                {
                    foreColor = this.DisableCheckedForeColor;
                }
                else if (!this.DisableForeColor.IsEmpty)
                {
                    foreColor = this.DisableForeColor;
                }
                else
                {
                    foreColor = this.NormalForeColor;
                }
                base.ForeColor = foreColor;
            }
            // Repaints once all state is updated, on every path past the early return.
            this.Invalidate();
        }

        private void RaiseMouseUpAtCursor(object sender, EventArgs args)
        {
            // Control.MousePosition is in screen coordinates, so X and Y are screen values.
            // HandleMouseUp does not read them, because it queries the cursor itself.
            Point position = Control.MousePosition;
            // Uses the buttons held at call time and a click count of 1, then hands the event to
            // OnMouseUp, which raises MouseUp for subscribers. With no button held,
            // Control.MouseButtons is None. If HandleMouseUp receives this event, its non-button
            // branch then leaves ControlState unchanged.
            this.OnMouseUp(new MouseEventArgs(Control.MouseButtons, 1, position.X, position.Y, 0));
        }

        private void HandleEnabledChanged(object sender, EventArgs args)
        {
            // Disabled is the inverse of Enabled and is kept current here for the Leave and Up
            // handlers.
            this.Disabled = !base.Enabled;
        }
    }
}
