/*
 * Millisecond-valued up-down box that shows time as hours:minutes:seconds.milliseconds and parses
 * colon-separated text back to milliseconds. Format and the three-part branch of Parse round-trip:
 * 3723456 is shown as 01:02:03.456 and read back as 3723456. Keystrokes are limited to digits,
 * colon and backspace.
 */
#region Using Directives

using System;
using System.Globalization;
using Framework.Extension;

#endregion

namespace VideoConverter.Controls.Custom
{
    [CLSCompliant(false)]
    public class UpDownBoxTime : UpDownBox<long>
    {
        protected override string Format(long value)
        {
            TimeSpan t = TimeSpan.FromMilliseconds(value);
            // Hours come from TotalHours rather than Hours, so spans past a day keep counting:
            // 90000000 ms shows as 25:00:00.000. The checked cast throws if the hours exceed the
            // int range.
            return string.Format("{0:00}:{1:00}:{2:00}.{3:000}", checked((int)Math.Truncate(t.TotalHours)), t.Minutes, t.Seconds, t.Milliseconds);
        }

        protected override bool KeyPressCanUse(char keyChar)
        {
            bool r = false;
            if (keyChar == ':')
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
                    // Empty entries are removed, so text made only of colons lands in case 0 and
                    // yields 0, and doubled colons shift the later parts left.
                    string[] s = text.Split(":".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                    switch (s.Length)
                    {
                        case 0:
                            break;
                        case 1:
                            {
                                // Each part goes through Eval and is parsed only when that yields
                                // a string; any other result makes TryParse fail, and the part
                                // counts as 0. A single part is seconds: 90 gives 90000.
                                if (!long.TryParse(s[0].Eval() as string, NumberStyles.Any, CultureInfo.InvariantCulture, out long seconds))
                                    seconds = 0;
                                r = checked(seconds * 1000);
                                break;
                            }
                        case 2:
                            {
                                if (!long.TryParse(s[0].Eval() as string, NumberStyles.Any, CultureInfo.InvariantCulture, out long minutes))
                                    minutes = 0;
                                if (!long.TryParse(s[1].Eval() as string, NumberStyles.Any, CultureInfo.InvariantCulture, out long seconds))
                                    seconds = 0;
                                // Two parts are minutes and seconds: 02:03 gives (2*60+3)*1000 =
                                // 123000.
                                r = checked((minutes * 60 + seconds) * 1000);
                                break;
                            }
                        case 3:
                            {
                                if (!long.TryParse(s[0].Eval() as string, NumberStyles.Any, CultureInfo.InvariantCulture, out long hours))
                                    hours = 0;
                                if (!long.TryParse(s[1].Eval() as string, NumberStyles.Any, CultureInfo.InvariantCulture, out long minutes))
                                    minutes = 0;
                                // Seconds are parsed as decimal so the fraction written by Format
                                // survives; the cast to long drops anything below a millisecond.
                                if (!decimal.TryParse(s[2].Eval() as string, NumberStyles.Any, CultureInfo.InvariantCulture, out decimal seconds))
                                    seconds = 0;
                                r = checked((hours * 3600 + minutes * 60) * 1000 + (long)(seconds * 1000));
                                break;
                            }
                        default:
                            {
                                // Four or more parts read as hours, minutes, seconds and
                                // milliseconds; parts after the fourth are ignored.
                                if (!long.TryParse(s[0].Eval() as string, NumberStyles.Any, CultureInfo.InvariantCulture, out long hours))
                                    hours = 0;
                                if (!long.TryParse(s[1].Eval() as string, NumberStyles.Any, CultureInfo.InvariantCulture, out long minutes))
                                    minutes = 0;
                                if (!long.TryParse(s[2].Eval() as string, NumberStyles.Any, CultureInfo.InvariantCulture, out long seconds))
                                    seconds = 0;
                                if (!long.TryParse(s[3].Eval() as string, NumberStyles.Any, CultureInfo.InvariantCulture, out long milliseconds))
                                    milliseconds = 0;
                                // An overflow in any checked product throws before r is set, and
                                // the catch then returns 0.
                                r = checked(((hours * 3600 + minutes * 60 + seconds) * 1000) + milliseconds);
                                break;
                            }
                    }
                }
                catch (Exception)
                {
                }
            }
            return r;
        }
    }
}
