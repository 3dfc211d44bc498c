/*
 * Double-valued up-down box that shows numbers in the invariant-culture "n" format, accepts only
 * digits, minus, point and backspace as keystrokes, and reads text back with invariant parsing.
 * Display precision and the rounding in Truncate both come from DecimalPlaces, clamped to 0..10.
 */
#region Using Directives

using System;
using System.Globalization;
using Framework.Extension;

#endregion

namespace VideoConverter.Controls.Custom
{
    [CLSCompliant(false)]
    public class UpDownBoxDouble : UpDownBox<double>
    {
        public int DecimalPlaces { get; set; }

        protected override string Format(double value)
        {
            // Precision is clamped to 0..10 before building the "n" format, so any DecimalPlaces
            // value yields a valid pattern; with 2, the value 1234.5 shows as 1,234.50 with
            // invariant-culture separators.
            return string.Format(CultureInfo.InvariantCulture, "{0:n" + DecimalPlaces.Clamp(0, 10) + "}", value);
        }

        /// <summary>
        /// Key 8 is backspace; commas are rejected even though Format emits group separators.
        /// </summary>
        protected override bool KeyPressCanUse(char keyChar)
        {
            bool r = false;
            if (keyChar == '-')
            {
                r = true;
            }
            else if (keyChar == '.')
            {
                r = true;
            }
            else if (keyChar == 8)
            {
                r = true;
            }
            else
            {
                r = keyChar.IsClamp('0', '9');
            }
            return r;
        }

        protected override double Parse(string text)
        {
            double r = 0;
            if (string.IsNullOrEmpty(text))
            {
                r = base.Parse(text);
            }
            else
            {
                try
                {
                    double test;
                    // NumberStyles.Any accepts thousands separators, so shown text such as
                    // 1,234.50 parses back to 1234.5; unparsable text leaves 0 rather than the
                    // base value.
                    if (double.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, out test))
                        r = test;
                }
                catch (Exception)
                {
                }
            }
            return r;
        }

        protected override double Truncate(double value)
        {
            // Rounds the base result, e.g. 3.14159 with DecimalPlaces 2 becomes 3.14; the clamp
            // keeps the digit count within what Math.Round allows.
            return Math.Round(base.Truncate(value), DecimalPlaces.Clamp(0, 10));
        }
    }
}
