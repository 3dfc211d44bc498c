/*
 * Button subclass that paints its own design-time background as a rounded rectangle, filled with
 * BackColor and outlined with BorderColor or a fallback blue, and crosses it out when the control
 * is disabled. Dispose releases the held subscription, and a setup helper clears the flat-style
 * border and state colors.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Reactive;
using System.Reactive.Linq;
using System.Reactive.Subjects;
using System.Reactive.Disposables;
using System.Windows.Forms;
using Framework;
using Framework.Extension;

namespace VideoConverter.Controls
{
    public class ImageRepeatButton : ImageButton
    {
        readonly IObservable<Unit> _repeating;
        readonly IObservable<Unit> _waitForPress;
        IDisposable _pressed;

        /// <summary>
        /// DefaultValue only tells the designer which value to skip when serializing; it does not
        /// assign the property.
        /// </summary>
        [DefaultValue(600)]
        public int Delay { get; set; }

        [DefaultValue(300)]
        public int Interval { get; set; }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool CanDrawBackgroundDesignMode()
        {
            // The exact type check means any subclass gets false here.
            return GetType() == typeof(ImageRepeatButton);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            // Clearing the field after disposing it stops a second Dispose call from disposing it
            // again.
            if (disposing && _pressed != null)
            {
                _pressed.Dispose();
                _pressed = null;
            }
            base.Dispose(disposing);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void DrawBackgroundDesignMode(Graphics g, RectangleF rect)
        {
            Color backColor = Color.DodgerBlue;
            Color borderColor;
            borderColor = this.BorderColor;

            // With the blue fallback, the border colour is never empty, so the border is drawn in
            // design mode.
            if (borderColor.IsEmpty)
                borderColor = backColor;
            // A thickness of zero or less becomes a 1-pixel pen.
            Pen borderPen = new Pen(borderColor, BorderThickness <= 0 ? 1 : BorderThickness);

            using (borderPen)
            using (var backBrush = new SolidBrush(BackColor))
            {
                var args = new RoundRectangleArgs();
                args.Rectangle = rect;
                args.CornerRadius = CornerRadius;

                Color c1 = backBrush.Color;
                // An empty BackColor turns off the fill.
                args.DrawBackground = !c1.IsEmpty;
                args.BackgroundBrush = backBrush;

                Color c2 = borderPen.Color;
                args.DrawBorder = !c2.IsEmpty;
                args.BorderPen = borderPen;
                args.ScaleX = 0;

                args.ScaleY = 1;
                g.DrawRoundRectangle(args);
            }

            // Only a control with Disabled set or Enabled false goes on to get the cross.
            if (!Disabled && Enabled)
                return;

            using (Pen backPen = new Pen(backColor, 1))
            {
                // Two corner-to-corner lines form an X, and Right - 1 and Bottom - 1 keep them
                // inside the rectangle.
                g.DrawLine(backPen, new PointF(rect.Left, rect.Top), new PointF(rect.Right - 1, rect.Bottom - 1));
                g.DrawLine(backPen, new PointF(rect.Left, rect.Bottom - 1), new PointF(rect.Right - 1, rect.Top));
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Constructor()
        {
            // Passing false to ResumeLayout skips an immediate layout pass after the batched
            // changes.
            SuspendLayout();
            var appearance = FlatAppearance;
            // A transparent zero-size border and transparent check, press and hover colours leave
            // no visible flat-style border or state colours.
            appearance.BorderColor = Color.FromArgb(0,0,0,0);
            appearance.BorderSize = 0;
            appearance.CheckedBackColor = Color.Transparent;
            appearance.MouseDownBackColor = Color.Transparent;
            appearance.MouseOverBackColor = Color.Transparent;
            ResumeLayout(false);
        }
    }
}
