using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
namespace VideoConverter;

public partial class ConverterPage : MainPage
{
    internal virtual Controls.ImageButton BtnAddFile
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => jmhloLYBxJ;

        [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
        set
        {
            EventHandler evBtnAddFile_Click = RGf49KiDuh;
            if (jmhloLYBxJ != null)
            {
                jmhloLYBxJ.Click -= evBtnAddFile_Click;
            }

            jmhloLYBxJ = value;
            if (jmhloLYBxJ != null)
            {
                jmhloLYBxJ.Click += evBtnAddFile_Click;
            }
        }
    }

    internal virtual Controls.ImageButton BtnEdit
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => iYcl3QNY0J;

        [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
        set
        {
            EventHandler evBtnEdit_Click = RF547BNVqE;
            if (iYcl3QNY0J != null)
            {
                iYcl3QNY0J.Click -= evBtnEdit_Click;
            }

            iYcl3QNY0J = value;
            if (iYcl3QNY0J != null)
            {
                iYcl3QNY0J.Click += evBtnEdit_Click;
            }
        }
    }


    internal virtual PanelEx pnlBottom
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => lfhlFoWG67;
        [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
        set => lfhlFoWG67 = value;
    }

    internal virtual Label lbAddFileMiddle
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => vBGl5A0CEp;

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => vBGl5A0CEp = value;
    }

    internal virtual Controls.ImageButton btnAddFileMiddle
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => C3JlQaP3sk;

        [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
        set
        {
            EventHandler evbtnAddFileMiddle_Click = sh5lqK5Eon;
            if (C3JlQaP3sk != null)
            {
                C3JlQaP3sk.Click -= evbtnAddFileMiddle_Click;
            }

            C3JlQaP3sk = value;
            if (C3JlQaP3sk != null)
            {
                C3JlQaP3sk.Click += evbtnAddFileMiddle_Click;
            }
        }
    }


    internal virtual Panel pnlContent
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => hbDlfXWPef;
        [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
        set
        {
            DragEventHandler evpnlContent_DragDrop2 = a4olTryKFP;
            DragEventHandler evpnlContent_DragEnter2 = o8Nl0CYU6U;
            DragEventHandler evpnlContent_DragDrop = q4IluVoVC6;
            DragEventHandler evpnlContent_DragEnter = IUslhBJZmF;
            if (hbDlfXWPef != null)
            {
                hbDlfXWPef.DragDrop -= evpnlContent_DragDrop2;
                hbDlfXWPef.DragEnter -= evpnlContent_DragEnter2;
                hbDlfXWPef.DragDrop -= evpnlContent_DragDrop;
                hbDlfXWPef.DragEnter -= evpnlContent_DragEnter;
            }

            hbDlfXWPef = value;
            if (hbDlfXWPef != null)
            {
                hbDlfXWPef.DragDrop += evpnlContent_DragDrop2;
                hbDlfXWPef.DragEnter += evpnlContent_DragEnter2;
                hbDlfXWPef.DragDrop += evpnlContent_DragDrop;
                hbDlfXWPef.DragEnter += evpnlContent_DragEnter;
            }
        }
    }


    internal virtual ConvertPage ConvertPage
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => GJalPIgY82;
        [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
        set
        {
            DragEventHandler evConvertPage_DragDrop = q4IluVoVC6;
            DragEventHandler evConvertPage_DragEnter = IUslhBJZmF;
            if (GJalPIgY82 != null)
            {
                GJalPIgY82.DragDrop -= evConvertPage_DragDrop;
                GJalPIgY82.DragEnter -= evConvertPage_DragEnter;
            }

            GJalPIgY82 = value;
            if (GJalPIgY82 != null)
            {
                GJalPIgY82.DragDrop += evConvertPage_DragDrop;
                GJalPIgY82.DragEnter += evConvertPage_DragEnter;
            }
        }
    }

    internal virtual Controls.ImageDropDownButton btnProfile
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => slGlGPpDHV;

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => slGlGPpDHV = value;
    }

    internal virtual Label lbSaveto
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => AFklsNGPL4;

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => AFklsNGPL4 = value;
    }

    internal virtual Label lbProfile
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => K1dlLgWVFL;

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => K1dlLgWVFL = value;
    }


    internal virtual TextBoxEx txtSaveto
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => n5glHK7uCx;

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set
        {
            EventHandler evtxtSaveto_TextChanged = A8741urO4d;
            KeyPressEventHandler evtxtSaveto_KeyPress = bSX4zLBniB;
            if (n5glHK7uCx != null)
            {
                n5glHK7uCx.TextChanged -= evtxtSaveto_TextChanged;
                n5glHK7uCx.KeyPress -= evtxtSaveto_KeyPress;
            }

            n5glHK7uCx = value;
            if (n5glHK7uCx != null)
            {
                n5glHK7uCx.TextChanged += evtxtSaveto_TextChanged;
                n5glHK7uCx.KeyPress += evtxtSaveto_KeyPress;
            }
        }
    }


    internal virtual Controls.ImageButton btnConvert
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => aC2lnk1Qye;

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set
        {
            EventHandler evbtnConvert_Click = vt34YT35vJ;
            if (aC2lnk1Qye != null)
            {
                aC2lnk1Qye.Click -= evbtnConvert_Click;
            }

            aC2lnk1Qye = value;
            if (aC2lnk1Qye != null)
            {
                aC2lnk1Qye.Click += evbtnConvert_Click;
            }
        }
    }

    internal virtual Controls.ImageButton btnOpenOutPath
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => hm4lKwSSm7;


        [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
        set
        {
            EventHandler evbtnOpenOutPath_Click = Cbs4cwhL5R;
            if (hm4lKwSSm7 != null)
            {
                hm4lKwSSm7.Click -= evbtnOpenOutPath_Click;
            }

            hm4lKwSSm7 = value;
            if (hm4lKwSSm7 != null)
            {
                hm4lKwSSm7.Click += evbtnOpenOutPath_Click;
            }
        }
    }

    internal virtual Controls.ImageButton btnSettings
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => trilJpIomE;

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set
        {
            EventHandler evbtnSettings_Click = PCclmwsQ6s;
            if (trilJpIomE != null)
            {
                trilJpIomE.Click -= evbtnSettings_Click;
            }

            trilJpIomE = value;
            if (trilJpIomE != null)
            {
                trilJpIomE.Click += evbtnSettings_Click;
            }
        }
    }


    internal virtual CustTableLayoutPanel pnlSaveto
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => WUTltYICgx;

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => WUTltYICgx = value;
    }


    internal virtual CustTableLayoutPanel pnlProfile
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => Wrdlx9yTiA;

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => Wrdlx9yTiA = value;
    }

    internal virtual ImageButtonEx btnBrowse
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => I36ldgLcoZ;


        [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
        set
        {
            EventHandler evbtnBrowse_Click = cyF4wwrB8T;
            if (I36ldgLcoZ != null)
            {
                I36ldgLcoZ.Click -= evbtnBrowse_Click;
            }

            I36ldgLcoZ = value;
            if (I36ldgLcoZ != null)
            {
                I36ldgLcoZ.Click += evbtnBrowse_Click;
            }
        }
    }

    internal virtual OpenFileDialog OpenVideoDialog
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => l8SlbZS7Tt;

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => l8SlbZS7Tt = value;
    }

    internal virtual Label lbMerge
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => oOtlWhO0Tu;

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => oOtlWhO0Tu = value;
    }
}
