/*
 * Holds the designer-side part of the ConvertItem user control: backing fields for its child
 * controls (thumbnail, edit and play buttons, source and destination info panels, status, percent
 * and remaining-time labels, progress bar, audio and subtitle combo boxes, remove button, tooltip)
 * plus a few state fields. Its Dispose override releases the designer component container before
 * handing off to the base control.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;
using VideoConverter.Controls;

namespace VideoConverter
{
    [DesignerGenerated()]
    [Serializable()]
    public partial class ConvertItem : UserControl
    {
        /// <summary>
        /// Container for designer components; it stays null when none were created, which is why
        /// Dispose checks it.
        /// </summary>
        private IContainer components;

        /// <summary>
        /// Each AccessedThroughProperty attribute names the property through which the private
        /// field below it is reached, so code uses that name rather than the underscored field.
        /// </summary>
        [AccessedThroughProperty("pnlThumb")]
        private Panel _pnlThumb;

        [AccessedThroughProperty("imgThumb")]
        private PictureBox _imgThumb;

        [AccessedThroughProperty("btnTrim")]
        private ImageButtonEx _btnTrim;

        [AccessedThroughProperty("btnCrop")]
        private ImageButtonEx _btnCrop;

        [AccessedThroughProperty("btnEffect")]
        private ImageButtonEx _btnEffect;

        [AccessedThroughProperty("pnlEdit")]
        private Panel _pnlEdit;

        [AccessedThroughProperty("btnPlay")]
        private ImageButtonEx _btnPlay;

        [AccessedThroughProperty("pnlSrcInfo")]
        private SubConvertItem _pnlSrcInfo;

        [AccessedThroughProperty("pnlDestInfo")]
        private SubConvertItem _pnlDestInfo;

        [AccessedThroughProperty("lbstate")]
        private Label _lbstate;

        [AccessedThroughProperty("imgSuccess")]
        private PictureBox _imgSuccess;

        [AccessedThroughProperty("btnConvert")]
        private VideoConverter.Controls.ImageButton _btnConvert;

        [AccessedThroughProperty("imgGo")]
        private PictureBox _imgGo;

        [AccessedThroughProperty("lbpercent")]
        private Label _lbpercent;

        [AccessedThroughProperty("progressbar")]
        private ucProgressBar _progressbar;

        [AccessedThroughProperty("pnlcmbs")]
        private CustTableLayoutPanel _pnlcmbs;

        [AccessedThroughProperty("btnSize")]
        private VideoConverter.Controls.ImageButton _btnSize;

        [AccessedThroughProperty("cmbSubtitle")]
        private ImageComboBox _cmbSubtitle;

        [AccessedThroughProperty("cmbAudio")]
        private ImageComboBox _cmbAudio;

        [AccessedThroughProperty("lbremainingTime")]
        private Label _lbremainingTime;

        [AccessedThroughProperty("lbFileName")]
        private Label _lbFileName;

        [AccessedThroughProperty("btnRemove")]
        private ImageButtonEx _btnRemove;

        [AccessedThroughProperty("PnlRemove")]
        private Panel _PnlRemove;

        [AccessedThroughProperty("ToolTip1")]
        private ToolTip _ToolTip1;

        private EventHandler _eventHandler;
        private TaskItem _task;
        /// <summary>
        /// Static, so a single value is shared by every ConvertItem instance rather than one per
        /// control.
        /// </summary>
        private static ConvertItem _current;
        private bool _selected;
        private ControlState _state;
        private int _index;

        //UserControl overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The try/finally makes base.Dispose run even if disposing the component container
            // throws.
            try
            {
                // Managed components are released only on an explicit Dispose call (disposing
                // true), not on the finalizer path.
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
    }
}
