using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using AssemConverter.Enumerations;
using Framework;
using Framework.Extension;
using Framework.SystemEx;
using Microsoft.VisualBasic.CompilerServices;
using VideoConverter.Innovative;
using Control = System.Windows.Forms.Control;
using Size = System.Drawing.Size;

namespace VideoConverter;

public partial class FormEdit : FormSkinFramePop
{
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool IsFontUnderline(object font)
    {
        return ((Font)font).Underline;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool IsFontStrikeout(object font)
    {
        return ((Font)font).Strikeout;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetTextBoxText(object textBox)
    {
        return ((TextBox)textBox).Text;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool FileExists(object path)
    {
        return System.IO.File.Exists((string)path);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetFullName(object info)
    {
        return ((System.IO.FileSystemInfo)info).FullName;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetProjectError(object exception)
    {
        ProjectData.SetProjectError((Exception)exception);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void ClearProjectError()
    {
        ProjectData.ClearProjectError();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetFileName(object info)
    {
        return ((System.IO.FileInfo)info).Name;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetFileNameWithoutExtension(object path)
    {
        return System.IO.Path.GetFileNameWithoutExtension((string)path);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object ReplaceChar(object text, char oldChar, char newChar)
    {
        return ((string)text).Replace(oldChar, newChar);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object FormatString(object format, object arg)
    {
        return string.Format((string)format, arg);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void OpenUrl(object url)
    {
        ((string)url).OpenUrl();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object DoubleToString(double value)
    {
        return Conversions.ToString(value);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object GetLabelText(object label)
    {
        return ((Label)label).Text;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static double StringToDouble(object text)
    {
        return Conversions.ToDouble((string)text);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object LongToString(long value)
    {
        return Conversions.ToString(value);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static object IntToString(int value)
    {
        return Conversions.ToString(value);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static bool IsControlVisible(object control)
    {
        return ((Control)control).Visible;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetRedraw(object control, bool redraw)
    {
        dnYVK4pLjfU7BvZd6p.TsXtxwEyIqKepQxG6a.FibG216iGF(control, redraw);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void RemoveControl(object controls, object control)
    {
        ((Control.ControlCollection)controls).Remove((Control)control);
    }

    public sealed class DynamicSites
    {
        public static CallSite<Func<CallSite, object, object, object>> Site0;

        public static CallSite<Func<CallSite, object, bool>> Site1;

        public static CallSite<Func<CallSite, object, object>> Site2;

        public static CallSite<Func<CallSite, object, int>> Site3;

        public static CallSite<Func<CallSite, object, object>> Site4;

        public static CallSite<Func<CallSite, object, bool>> Site5;

        public static CallSite<Func<CallSite, object, object>> Site6;

        public static CallSite<Func<CallSite, object, bool>> Site7;

        public static CallSite<Func<CallSite, object, object, object>> Site8;

        public static CallSite<Func<CallSite, object, bool>> Site9;

        public static CallSite<Func<CallSite, object, object>> Site10;

        public static CallSite<Func<CallSite, object, Font>> Site11;

        public static CallSite<Func<CallSite, object, object>> Site12;

        public static CallSite<Func<CallSite, object, object>> Site13;

        public static CallSite<Func<CallSite, object, Color, object>> Site14;

        public static CallSite<Func<CallSite, bool, object, object>> Site15;

        public static CallSite<Func<CallSite, object, bool>> Site16;

        public static CallSite<Func<CallSite, object, object>> Site17;

        public static CallSite<Func<CallSite, Type, int, object, object>> Site18;

        public static CallSite<Func<CallSite, object, Color>> Site19;

        public static CallSite<Func<CallSite, object, object, object>> Site20;

        public static CallSite<Func<CallSite, object, bool>> Site21;

        public static CallSite<Func<CallSite, object, object>> Site22;

        public static CallSite<Func<CallSite, object, Font>> Site23;

        public static CallSite<Func<CallSite, object, object, object>> Site24;

        public static CallSite<Func<CallSite, object, bool>> Site25;

        public static CallSite<Func<CallSite, object, object>> Site26;

        public static CallSite<Func<CallSite, object, Color>> Site27;

        public static Func<ToolStripItem, bool> ToolStripItemPredicate;

        public static Func<ToolStripMenuItem, bool> MenuItemPredicate;

        public static Func<ToolStripItem, bool> SecondToolStripItemPredicate;
    }

    [Serializable]
    internal sealed class WatermarkLambdas
    {
        public static readonly WatermarkLambdas Instance;

        public static Action<Watermark> UpdateWatermarkAction;

        public static Action<Watermark> MarkRectangleSetAction;

        public static Func<string[], string> GetFirstFunc;

        public static Action<Watermark> UpdateWatermarkOnInitAction;

        public static Func<string[], string> GetFirstOnInitFunc;

        static WatermarkLambdas()
        {
            Instance = new WatermarkLambdas();
        }

        internal void UpdateWatermark(Watermark watermark)
        {
            watermark.aCKP4Emnko();
        }

        internal void MarkRectangleSet(Watermark watermark)
        {
            watermark.IsSetRectangle = true;
        }

        internal string GetFirst(string[] strings)
        {
            return strings.FirstOrDefault();
        }

        internal void UpdateWatermarkOnInit(Watermark watermark)
        {
            watermark.aCKP4Emnko();
        }

        internal string GetFirstOnInit(string[] strings)
        {
            return strings.FirstOrDefault();
        }
    }

    internal sealed class PreviewRectangleHandler
    {
        public FormPlayerMask Preview;

        public FormEdit Owner;

        internal void OnTargetRectangleChanged(object o, TargetRectangleChangedEventArgs eventArgs)
        {
            object[] args = new object[]
            {
                GetNewValue(eventArgs),
                Preview.SourceOriginalSize
            };
            InvokeOnControl(Owner, new Action<RectangleF, Size>(Owner.g6pouokjoZ), args);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static RectangleF GetNewValue(object eventArgs)
        {
            return ((TargetRectangleChangedEventArgs)eventArgs).NewValue;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object InvokeOnControl(object control, object method, object args)
        {
            return ((Control)control).InvokeIfRequired((Delegate)method, (object[])args);
        }
    }

    internal sealed class WatermarkMatcher
    {
        public Watermark Target;

        internal bool Matches(HFyPuhiFwLbONGVyFt.amQVtKVE6kUIp4T4KF uc)
        {
            return (Watermark)GetWatermark(uc) == Target;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetWatermark(object uc)
        {
            return ((HFyPuhiFwLbONGVyFt.amQVtKVE6kUIp4T4KF)uc).Watermark;
        }
    }

    internal sealed class WatermarkExcluder
    {
        public Watermark[] Watermarks;

        internal bool IsNotIncluded(HFyPuhiFwLbONGVyFt.amQVtKVE6kUIp4T4KF uc)
        {
            return !Watermarks.Contains((Watermark)GetWatermark(uc));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetWatermark(object uc)
        {
            return ((HFyPuhiFwLbONGVyFt.amQVtKVE6kUIp4T4KF)uc).Watermark;
        }
    }

    internal sealed class WatermarkItemSelector
    {
        public BindingSource Source;

        internal void OnItemSelected(object o, EventArgs eventArgs)
        {
            HFyPuhiFwLbONGVyFt.amQVtKVE6kUIp4T4KF item = o as HFyPuhiFwLbONGVyFt.amQVtKVE6kUIp4T4KF;
            if (item == null)
            {
                return;
            }
            SetPosition(Source, IndexOf(Source, GetWatermark(item)));
            ScrollableControl parent = GetParent(item) as ScrollableControl;
            if (parent != null)
            {
                ScrollIntoView(parent, item);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetWatermark(object uc)
        {
            return ((HFyPuhiFwLbONGVyFt.amQVtKVE6kUIp4T4KF)uc).Watermark;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int IndexOf(object source, object value)
        {
            return ((BindingSource)source).IndexOf(value);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPosition(object source, int position)
        {
            ((BindingSource)source).Position = position;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetParent(object control)
        {
            return ((Control)control).Parent;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ScrollIntoView(object container, object control)
        {
            ((ScrollableControl)container).ScrollControlIntoView((Control)control);
        }
    }

    internal sealed class ValidationWatermarkFilter
    {
        public Watermark[] Watermarks;

        internal bool IsNotIncluded(HFyPuhiFwLbONGVyFt.amQVtKVE6kUIp4T4KF uc)
        {
            return !Watermarks.Contains((Watermark)GetWatermark(uc));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetWatermark(object uc)
        {
            return ((HFyPuhiFwLbONGVyFt.amQVtKVE6kUIp4T4KF)uc).Watermark;
        }
    }
}
