using VideoConverter.Controls;
namespace VideoConverter
{
    public partial class ConvertItem : System.Windows.Forms.UserControl
    {

        internal virtual System.Windows.Forms.Panel pnlThumb
        {
            get { return _pnlThumb; }
            set
            {
                System.EventHandler enterHandler = pnlpreview_MouseEnter;
                if (_pnlThumb != null)
                {
                    _pnlThumb.MouseEnter -= enterHandler;
                }
                _pnlThumb = value;
                if (_pnlThumb != null)
                {
                    _pnlThumb.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.PictureBox imgThumb
        {
            get { return _imgThumb; }
            set
            {
                System.EventHandler enterHandler = pnlpreview_MouseEnter;
                if (_imgThumb != null)
                {
                    _imgThumb.MouseEnter -= enterHandler;
                }
                _imgThumb = value;
                if (_imgThumb != null)
                {
                    _imgThumb.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual ImageButtonEx btnTrim
        {
            get { return _btnTrim; }
            set
            {
                System.EventHandler enterHandler = pnlpreview_MouseEnter;
                System.EventHandler clickHandler = OnTrimClick;
                if (_btnTrim != null)
                {
                    _btnTrim.MouseEnter -= enterHandler;
                    _btnTrim.Click -= clickHandler;
                }
                _btnTrim = value;
                if (_btnTrim != null)
                {
                    _btnTrim.MouseEnter += enterHandler;
                    _btnTrim.Click += clickHandler;
                }
            }
        }

        internal virtual ImageButtonEx btnCrop
        {
            get { return _btnCrop; }
            set
            {
                System.EventHandler enterHandler = pnlpreview_MouseEnter;
                System.EventHandler clickHandler = btnCrop_Click;
                if (_btnCrop != null)
                {
                    _btnCrop.MouseEnter -= enterHandler;
                    _btnCrop.Click -= clickHandler;
                }
                _btnCrop = value;
                if (_btnCrop != null)
                {
                    _btnCrop.MouseEnter += enterHandler;
                    _btnCrop.Click += clickHandler;
                }
            }
        }

        internal virtual ImageButtonEx btnEffect
        {
            get { return _btnEffect; }
            set
            {
                System.EventHandler enterHandler = pnlpreview_MouseEnter;
                System.EventHandler clickHandler = btnEffect_Click;
                if (_btnEffect != null)
                {
                    _btnEffect.MouseEnter -= enterHandler;
                    _btnEffect.Click -= clickHandler;
                }
                _btnEffect = value;
                if (_btnEffect != null)
                {
                    _btnEffect.MouseEnter += enterHandler;
                    _btnEffect.Click += clickHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.Panel pnlEdit
        {
            get { return _pnlEdit; }
            set
            {
                System.EventHandler enterHandler = pnlpreview_MouseEnter;
                if (_pnlEdit != null)
                {
                    _pnlEdit.MouseEnter -= enterHandler;
                }
                _pnlEdit = value;
                if (_pnlEdit != null)
                {
                    _pnlEdit.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual ImageButtonEx btnPlay
        {
            get { return _btnPlay; }
            set
            {
                System.EventHandler enterHandler = pnlpreview_MouseEnter;
                System.EventHandler clickHandler = OnPlayClick;
                if (_btnPlay != null)
                {
                    _btnPlay.MouseEnter -= enterHandler;
                    _btnPlay.Click -= clickHandler;
                }
                _btnPlay = value;
                if (_btnPlay != null)
                {
                    _btnPlay.MouseEnter += enterHandler;
                    _btnPlay.Click += clickHandler;
                }
            }
        }

        internal virtual SubConvertItem pnlSrcInfo
        {
            get { return _pnlSrcInfo; }
            set
            {
                System.EventHandler enterHandler = pnlpreview_MouseEnter;
                if (_pnlSrcInfo != null)
                {
                    _pnlSrcInfo.MouseEnter -= enterHandler;
                }
                _pnlSrcInfo = value;
                if (_pnlSrcInfo != null)
                {
                    _pnlSrcInfo.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual SubConvertItem pnlDestInfo
        {
            get { return _pnlDestInfo; }
            set
            {
                System.Windows.Forms.PaintEventHandler paintHandler = pnlDestInfo_Paint;
                System.EventHandler enterHandler = pnlTask_MouseEnter;
                if (_pnlDestInfo != null)
                {
                    _pnlDestInfo.Paint -= paintHandler;
                    _pnlDestInfo.MouseEnter -= enterHandler;
                }
                _pnlDestInfo = value;
                if (_pnlDestInfo != null)
                {
                    _pnlDestInfo.Paint += paintHandler;
                    _pnlDestInfo.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lbstate
        {
            get { return _lbstate; }
            set { _lbstate = value; }
        }

        internal virtual System.Windows.Forms.PictureBox imgSuccess
        {
            get { return _imgSuccess; }
            set
            {
                System.EventHandler enterHandler = pnlTask_MouseEnter;
                if (_imgSuccess != null)
                {
                    _imgSuccess.MouseEnter -= enterHandler;
                }
                _imgSuccess = value;
                if (_imgSuccess != null)
                {
                    _imgSuccess.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual VideoConverter.Controls.ImageButton btnConvert
        {
            get { return _btnConvert; }
            set
            {
                System.EventHandler clickHandler = btnConvert_Click;
                System.EventHandler enterHandler = pnlTask_MouseEnter;
                if (_btnConvert != null)
                {
                    _btnConvert.Click -= clickHandler;
                    _btnConvert.MouseEnter -= enterHandler;
                }
                _btnConvert = value;
                if (_btnConvert != null)
                {
                    _btnConvert.Click += clickHandler;
                    _btnConvert.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.PictureBox imgGo
        {
            get { return _imgGo; }
            set
            {
                System.EventHandler enterHandler = pnlpreview_MouseEnter;
                if (_imgGo != null)
                {
                    _imgGo.MouseEnter -= enterHandler;
                }
                _imgGo = value;
                if (_imgGo != null)
                {
                    _imgGo.MouseEnter += enterHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.Label lbpercent
        {
            get { return _lbpercent; }
            set { _lbpercent = value; }
        }

        internal virtual ucProgressBar progressbar
        {
            get { return _progressbar; }
            set { _progressbar = value; }
        }
    }
}
