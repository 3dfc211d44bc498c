/*
 * Millisecond-valued up-down box that shows delays as seconds with an s suffix and parses seconds
 * back to milliseconds. Truncate snaps values to tenths of a second.
 */
#region Using Directives

using System;
using System.Globalization;
using Framework.Extension;

#endregion

namespace VideoConverter.Controls.Custom
{
    [CLSCompliant(false)]
    public class UpDownBoxTimeDelay : UpDownBox<long>
    {
        protected override string Format(long value)
        {
            TimeSpan t = TimeSpan.FromMilliseconds(value);
            // Shows total seconds with the fraction included: 1500 ms displays as 1.5s.
            return string.Format(CultureInfo.InvariantCulture, "{0}s", t.TotalSeconds);
        }

        /// <summary>
        /// Key 8 is backspace; the s suffix cannot be typed, but Parse strips every trailing s when
        /// present.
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

        protected override long Parse(string text)
        {
            long r = 0;
            if (string.IsNullOrEmpty(text))
            {
                r = base.Parse(text);
            }
            else
            {
                try
                {
                    double test;
                    // Typed or shown seconds are scaled to milliseconds, so "1.5" and "1.5s" give
                    // 1500. A failed parse leaves 0.
                    if (double.TryParse(text.TrimEnd('s'), NumberStyles.Any, CultureInfo.InvariantCulture, out test))
                        r = Convert.ToInt64(test * 1000);
                }
                catch (Exception)
                {
                }
            }
            return r;
        }

        protected override long Truncate(long value)
        {
            // Rounds to the nearest 100 ms using Math.Round's default to-even rule: 1549 becomes
            // 1500, 1250 becomes 1200 and 1350 becomes 1400.
            return checked((long)(Math.Round(base.Truncate(value) / 100.0) * 100));
        }
    }
}
