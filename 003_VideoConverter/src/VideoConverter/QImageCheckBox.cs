using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace VideoConverter
{
    /// <summary>
    /// GImageRadioButton with check-box behaviour: a click toggles Checked (no group exclusivity)
    /// and the marker is a square filled with CheckBoxBackColor with a tick in CheckBoxColor.
    /// </summary>
    public class QImageCheckBox : GImageRadioButton
    {
        public QImageCheckBox()
        {
            AutoCheck = false;
        }

        public Color CheckBoxBackColor { get; set; } = SystemColors.ControlLightLight;

        public Color CheckBoxColor { get; set; } = SystemColors.ControlDarkDark;

        protected override void OnClick(EventArgs e)
        {
            if (Disabled) return;
            // Some RadioButton implementations toggle a non-auto-check button themselves and
            // others do not, so the target state is taken first and applied after the base call.
            bool target = !Checked;
            base.OnClick(e);
            Checked = target;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Appearance == Appearance.Button) return;
            var g = e.Graphics;
            int size = Math.Min(13, Height - 2);
            var box = new Rectangle(1, (Height - size) / 2, size, size);
            using (var back = new SolidBrush(CheckBoxBackColor)) g.FillRectangle(back, box);
            using (var pen = new Pen(CheckBoxColor)) g.DrawRectangle(pen, box);
            if (!Checked) return;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            using (var pen = new Pen(CheckBoxColor, 2f))
                g.DrawLines(pen, new[] { new PointF(box.Left + size * 0.2f, box.Top + size * 0.5f), new PointF(box.Left + size * 0.42f, box.Top + size * 0.72f), new PointF(box.Left + size * 0.8f, box.Top + size * 0.28f) });
        }
    }
}
