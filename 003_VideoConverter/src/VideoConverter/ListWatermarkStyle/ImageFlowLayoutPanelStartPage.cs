/*
 * A vertical list panel whose first child is stretched to the usable width, with later children
 * anchored to follow it, and whose scrollable height is kept equal to the children's total height.
 * Layout and resize events recompute that width, reserving room for a vertical scrollbar when the
 * content is taller than the panel. Background colour is applied only through base.BackColor once
 * a handle exists, and switches to a separate empty colour when there are no children.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Framework.Extension;

// ReSharper disable once CheckNamespace
namespace VideoConverter.ListWatermarkStyle
{
    public class ImageFlowLayoutPanelStartPage : ImageFlowLayoutPanel
    {
        private Color _backColor;
        private Color _backColorWhenEmpty;

        public ImageFlowLayoutPanelStartPage()
        {
            Layout += flp_Layout;
            ControlAdded += flp_ControlAdded;
            ControlRemoved += flp_ControlRemoved;
            SizeChanged += flp_SizeChanged;
            Scroll += flp_Scroll;
            MouseEnter += flp_MouseEnter;
            HandleCreated += flp_HandleCreated;
        }

        /// <summary>
        /// Hides the base property, so setting it only stores the colour; the panel repaints with
        /// it on the next handle creation, control add or control removal.
        /// </summary>
        public new Color BackColor
        {
            get { return _backColor; }
            set { _backColor = value; }
        }

        public Color BackColorWhenEmpty
        {
            get { return _backColorWhenEmpty; }
            set { _backColorWhenEmpty = value; }
        }

        private void flp_Layout(object sender, LayoutEventArgs args)
        {
            var flp = sender as FlowLayoutPanel;

            if (flp == null) return;

            if (!flp.HasChildren) return;

            if (args.AffectedControl == null) return;

            var padding = flp.Padding;

            // Sums each child's height and vertical margins plus the panel's vertical padding,
            // e.g. padding 5+5 and two 100-pixel children with 3+3 margins gives 222.
            var totalHeight = padding.Top + padding.Bottom + flp.Controls.OfType<Control>().Sum(ctrl => ctrl.Height + ctrl.Margin.Top + ctrl.Margin.Bottom);
            flp.AutoScrollMinSize = new Size(flp.AutoScrollMinSize.Width, totalHeight);

            // With width 300, padding 5+5, content taller than the panel, a 17-pixel scrollbar and
            // margins 3+3, the first child gets 300-10-17-6 = 267.
            var controlWidth = flp.Width - (padding.Left + padding.Right) -
                             (totalHeight <= flp.Height ? 0 : SystemInformation.VerticalScrollBarWidth) - 
                             (flp.Controls[0].Margin.Left + flp.Controls[0].Margin.Right);

            flp.Controls[0].Width = controlWidth;

            flp.Controls.OfType<Control>().ForEach((ctrl, index) =>
            {
                // The first child is anchored Left|Top and the rest Left|Right, so the others
                // follow the width set on the first.
                ctrl.Anchor = AnchorStyles.Left | (index != 0 ? AnchorStyles.Right : AnchorStyles.Top);
            });
        }

        private void flp_ControlRemoved(object sender, ControlEventArgs args)
        {
            if (IsHandleCreated)
            {
                // The empty colour is used only when no children remain and it has been set;
                // otherwise the stored BackColor applies.
                base.BackColor = Controls.Count <= 0 && !BackColorWhenEmpty.IsEmpty ? BackColorWhenEmpty : BackColor;
            }
        }

        private void flp_ControlAdded(object sender, ControlEventArgs args)
        {
            if (IsHandleCreated)
            {
                base.BackColor = Controls.Count <= 0 && !BackColorWhenEmpty.IsEmpty ? BackColorWhenEmpty : BackColor;
            }
        }

        private void flp_SizeChanged(object sender, EventArgs e)
        {
            var flp = sender as FlowLayoutPanel;

            if (flp == null) return;

            if (!flp.HasChildren) return;

            var padding = flp.Padding;

            var totalHeight = padding.Top + padding.Bottom + flp.Controls.OfType<Control>().Sum(ctrl => ctrl.Height + ctrl.Margin.Top + ctrl.Margin.Bottom);

            var controlWidth = flp.Width - (padding.Left + padding.Right) -
                             (totalHeight <= flp.Height ? 0 : SystemInformation.VerticalScrollBarWidth) - 
                             (flp.Controls[0].Margin.Left + flp.Controls[0].Margin.Right);

            flp.Controls[0].Width = controlWidth;

            var scrollBar = flp.HorizontalScroll;

            // Layout is forced only while a horizontal scrollbar shows, so the new width can
            // remove it.
            if (!scrollBar.Visible) return;

            flp.PerformLayout();
        }

        /// <summary>
        /// Repaints the whole panel at once after each scroll step.
        /// </summary>
        private void flp_Scroll(object sender, ScrollEventArgs e)
        {
            ((Control)sender).Refresh();
        }

        /// <summary>
        /// Entering the panel focuses the containing form, if there is one.
        /// </summary>
        private void flp_MouseEnter(object sender, EventArgs e)
        {
            var ctrl = sender as Control;

            if (ctrl == null) return;

            var topForm = ctrl.FindForm();

            if (topForm != null)
            {
                topForm.Focus();
            }
        }

        /// <summary>
        /// Colour changes are skipped before a handle exists, so the first colour is applied here.
        /// </summary>
        private void flp_HandleCreated(object sender, EventArgs args)
        {
            base.BackColor = Controls.Count <= 0 && !BackColorWhenEmpty.IsEmpty ? BackColorWhenEmpty : BackColor;
        }
    }
}
