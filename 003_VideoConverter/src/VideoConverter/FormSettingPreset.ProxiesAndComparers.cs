/*
 * Static helpers that each cast their object arguments to a concrete string, WinForms or culture
 * type and make one framework call; NoInlining keeps each helper a separate call. Two nested
 * string comparers order values numerically, or as hyphenated numeric ranges, and fall back to
 * ordinal order when parsing fails.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter;

public partial class FormSettingPreset : FormSkinFramePop
{
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool StringEqualsObject(object value, object other)
    {
        // Equals(object) returns false when other is not a string, instead of throwing; a null
        // value throws NullReferenceException.
        return ((string)value).Equals(other);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool StringEquals(object value, object other)
    {
        // Unlike the overload above, a non-string other throws InvalidCastException here rather
        // than yielding false.
        return ((string)value).Equals((string)other);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool IsNullOrEmpty(object value)
    {
        return string.IsNullOrEmpty((string)value);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object FormatTwo(object format, object first, object second)
    {
        return string.Format((string)format, first, second);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object TrimString(object value)
    {
        return ((string)value).Trim();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool StringEqualsWith(object value, object other, StringComparison comparison)
    {
        return ((string)value).Equals((string)other, comparison);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void PerformButtonClick(object button)
    {
        ((Button)button).PerformClick();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetControlEnabled(object control, bool enabled)
    {
        ((Control)control).Enabled = enabled;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetFormDialogResult(object form, DialogResult result)
    {
        ((Form)form).DialogResult = result;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void CloseForm(object form)
    {
        ((Form)form).Close();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetUserControlText(object control)
    {
        return ((UserControl)control).Text;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int ToInteger(object value)
    {
        // Uses Visual Basic conversion rules, so numeric strings and booleans are accepted as well
        // as numbers.
        return Conversions.ToInteger(value);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetInvariantCulture()
    {
        return CultureInfo.InvariantCulture;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int DecimalToInt32(decimal value)
    {
        // Rounds half to even, e.g. 2.5 becomes 2 and 3.5 becomes 4; values outside the Int32
        // range throw OverflowException.
        return Convert.ToInt32(value);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object FormatWithProvider(object provider, object format, object args)
    {
        // The args object must be an object array; its elements fill the numbered placeholders,
        // formatted with the given provider.
        return string.Format((IFormatProvider)provider, (string)format, (object[])args);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static int ParseInt32(object value)
    {
        // Parses with the current culture; a null string gives 0 and non-numeric text throws
        // FormatException.
        return Convert.ToInt32((string)value);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetButtonText(object button)
    {
        return ((ButtonBase)button).Text;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetUserControlText(object control, object text)
    {
        ((UserControl)control).Text = (string)text;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool StringEqualsWithComparison(object value, object other, StringComparison comparison)
    {
        return ((string)value).Equals((string)other, comparison);
    }

    /// <summary>
    /// Orders numeric strings by value, so "9" sorts before "10", where an ordinal comparison would
    /// put "10" first.
    /// </summary>
    private class NumericStringComparer : IComparer<string>
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public int Compare(string x, string y)
        {
            int result;
            try
            {
                // Convert.ToDecimal uses the current culture and treats null as 0.
                result = decimal.Compare(Convert.ToDecimal(x), Convert.ToDecimal(y));
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                // When either side fails to parse, e.g. "abc", the pair is ordered ordinally;
                // ProjectData records and then clears the error for Visual Basic's Err object.
                result = string.CompareOrdinal(x, y);
                ProjectData.ClearProjectError();
            }
            return result;
        }
    }

    private class RangeStringComparer : IComparer<string>
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public int Compare(string x, string y)
        {
            int result;
            try
            {
                // RemoveEmptyEntries drops empty pieces, so "-5" or "5-" yields one part and
                // "1--5" yields two.
                string[] partsX = x.Split("-".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                string[] partsY = y.Split("-".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                // Only exactly two parts count as a range; "2-3-4" or a plain "7" falls back to
                // ordinal order.
                if (partsX.Length != 2 || partsY.Length != 2)
                {
                    result = string.CompareOrdinal(x, y);
                }
                else
                {
                    // Ranges are ordered by their lower bound first, e.g. "2-8" sorts before
                    // "3-4".
                    int first = decimal.Compare(Convert.ToDecimal(partsX[0]), Convert.ToDecimal(partsY[0]));
                    if (first == 0)
                    {
                        // On equal lower bounds the upper bound decides, so "1-5" sorts before
                        // "1-10".
                        result = decimal.Compare(Convert.ToDecimal(partsX[1]), Convert.ToDecimal(partsY[1]));
                    }
                    else
                    {
                        result = first;
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                // Parse failures and a null x reach here; CompareOrdinal places null before any
                // non-null string.
                result = string.CompareOrdinal(x, y);
                ProjectData.ClearProjectError();
            }
            return result;
        }
    }
}
