namespace VideoConverter
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Windows.Forms;
  using VideoConverter.Controls;
  using VideoConverter.Controls.Custom;
  public partial class FormEdit : FormSkinFramePop
  {
    internal virtual ImageButton btnCropOK
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return hTX3oDFgUx;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        EventHandler value2 = btnCropOK_Click;
        ImageButton imageButton = hTX3oDFgUx;
        if (imageButton != null)
        {
          imageButton.Click -= value2;
        }
        hTX3oDFgUx = value;
        imageButton = hTX3oDFgUx;
        if (imageButton != null)
        {
          imageButton.Click += value2;
        }
      }
    }
    internal virtual ImageButton btnCropOkReset
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return Li833EjB3l;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        EventHandler value2 = btnCropOkReset_Click;
        ImageButton imageButton = Li833EjB3l;
        if (imageButton != null)
        {
          imageButton.Click -= value2;
        }
        Li833EjB3l = value;
        imageButton = Li833EjB3l;
        if (imageButton != null)
        {
          imageButton.Click += value2;
        }
      }
    }
    internal virtual Label lbAspectRatio
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return Xis3Fuwga3;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        Xis3Fuwga3 = value;
      }
    }
    internal virtual UpDownBoxTimeDelay udTimeDelaySynchronize
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return Tqt35o6VNg;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        Tqt35o6VNg = value;
      }
    }
    internal virtual RoundDropDownList cmbAspectRatio
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return RFR3QNIdEk;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        RFR3QNIdEk = value;
      }
    }
    internal virtual Panel pnlTabControl
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return y1W3fe2hAi;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        y1W3fe2hAi = value;
      }
    }
    internal virtual CustTrackBar tbSpeed
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return jW13Pl9LSh;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        jW13Pl9LSh = value;
      }
    }
    internal virtual Label lbSpeed
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return cf33G59A2B;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        cf33G59A2B = value;
      }
    }
    internal virtual CustTrackBar tbContrast
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return V203spm3Us;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        V203spm3Us = value;
      }
    }
    internal virtual CustTrackBar tbBrightness
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return vCR3LZdq8U;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        vCR3LZdq8U = value;
      }
    }
    internal virtual CustTrackBar tbSaturation
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return UZQ3HI3tYx;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        UZQ3HI3tYx = value;
      }
    }
    internal virtual Label lbSpeedV
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return r4S3nGtiBk;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        r4S3nGtiBk = value;
      }
    }
    internal virtual Label lbSaturation
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return bqv3Ky9pQT;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        bqv3Ky9pQT = value;
      }
    }
    internal virtual Label lbBrightness
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return C5o3Jyiqr1;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        C5o3Jyiqr1 = value;
      }
    }
    internal virtual Label lbContrast
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return lr83tFDa3O;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        lr83tFDa3O = value;
      }
    }
    internal virtual Label lbSaturationV
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return cML3xSVLvK;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        cML3xSVLvK = value;
      }
    }
    internal virtual Label lbBrightnessV
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return v0x3dLgPEw;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        v0x3dLgPEw = value;
      }
    }
    internal virtual Label lbContrastV
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return Tx43b9K5nx;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        Tx43b9K5nx = value;
      }
    }
    internal virtual ImageButton btneffectReset
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return Vip3WBTDVO;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        EventHandler value2 = btneffectReset_Click;
        ImageButton imageButton = Vip3WBTDVO;
        if (imageButton != null)
        {
          imageButton.Click -= value2;
        }
        Vip3WBTDVO = value;
        imageButton = Vip3WBTDVO;
        if (imageButton != null)
        {
          imageButton.Click += value2;
        }
      }
    }
    internal virtual Label lbVolumeV
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return L0Z3vEshjw;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        L0Z3vEshjw = value;
      }
    }
    internal virtual CustTrackBar tbVolume
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return kFB3y6cScG;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        kFB3y6cScG = value;
      }
    }
    internal virtual Label lbVolume
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return ytg3kt08Es;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        ytg3kt08Es = value;
      }
    }
    internal virtual ImageButton btnAudioReset
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return Pv13rdTKtc;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        EventHandler value2 = btnAudioReset_Click;
        ImageButton imageButton = Pv13rdTKtc;
        if (imageButton != null)
        {
          imageButton.Click -= value2;
        }
        Pv13rdTKtc = value;
        imageButton = Pv13rdTKtc;
        if (imageButton != null)
        {
          imageButton.Click += value2;
        }
      }
    }
    internal virtual ImageButton btnRotateReset
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return zQG3RP6H54;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        EventHandler value2 = btnRotateReset_Click;
        ImageButton imageButton = zQG3RP6H54;
        if (imageButton != null)
        {
          imageButton.Click -= value2;
        }
        zQG3RP6H54 = value;
        imageButton = zQG3RP6H54;
        if (imageButton != null)
        {
          imageButton.Click += value2;
        }
      }
    }
    internal virtual ImageButton btnWaterMarkReset
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return YiR3edKKEA;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        EventHandler value2 = btnWaterMarkReset_Click;
        ImageButton imageButton = YiR3edKKEA;
        if (imageButton != null)
        {
          imageButton.Click -= value2;
        }
        YiR3edKKEA = value;
        imageButton = YiR3edKKEA;
        if (imageButton != null)
        {
          imageButton.Click += value2;
        }
      }
    }
    internal virtual ImageButton btnSubtitleReset
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return I1c3pcKk98;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        EventHandler value2 = btnSubtitleReset_Click;
        ImageButton imageButton = I1c3pcKk98;
        if (imageButton != null)
        {
          imageButton.Click -= value2;
        }
        I1c3pcKk98 = value;
        imageButton = I1c3pcKk98;
        if (imageButton != null)
        {
          imageButton.Click += value2;
        }
      }
    }
    internal virtual RoundButton btnCancel
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return Bi83Sq6U8A;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
        EventHandler value2 = btnCancel_Click;
        RoundButton roundButton = Bi83Sq6U8A;
        if (roundButton != null)
        {
          roundButton.Click -= value2;
        }
        Bi83Sq6U8A = value;
        roundButton = Bi83Sq6U8A;
        if (roundButton != null)
        {
          roundButton.Click += value2;
        }
      }
    }
  }
}
