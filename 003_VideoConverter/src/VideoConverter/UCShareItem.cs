/*
 * Draws one share target as a transparent tile with a 52×52 icon centred at the top and a single
 * line of caption text centred in the band below it. Mouse enter and leave set a hover flag, and
 * the flag's setter repaints the control only when the value actually changes. While the pointer
 * is over the tile, OnPaint uses SelectedIcon when it is present and otherwise falls back to Icon.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using CommonUtility;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CommonUtility.ProjectInfoManger;

namespace VideoConverter
{
    [DesignerGenerated()]
    public class UCShareItem : UserControlEx
    {
        public UCShareItem(ShareTo info)
        {
            InitializeComponent();
            // Assigning ShareInfo after construction does not trigger a repaint by itself.
            ShareInfo = info;
        }


        // UserControl 重写释放以清理组件列表。
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                // Runs in finally, so UserControlEx still releases its own container even if the
                // block above throws.
                base.Dispose(disposing);
            }
        }

        // UserControl1 的设计器必需。
        private System.ComponentModel.IContainer components;

        // 注意: 以下过程是 Windows 窗体设计器所必需的
        // 可以使用 Windows 窗体设计器修改它。
        // 不要使用代码编辑器修改它。
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new SizeF(96f, 96f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.BackColor = Color.Transparent;
            this.Name = "UCShareItem";
            this.ResumeLayout(false);
        }

        /// <summary>
        /// DrawImage scales every icon to this size, whatever the size of the source image.
        /// </summary>
        private static readonly Size ICON_SIZE = new Size(52, 52);
        private static readonly Brush BRUSH_DESC = new SolidBrush(Color.FromArgb(68, 68, 68));
        /// <summary>
        /// NoWrap keeps the caption on one line, and NoClip lets it draw past the band edges.
        /// </summary>
        private static readonly StringFormat FM_DESC = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip)
        {
            Alignment = StringAlignment.Center,
            LineAlignment = StringAlignment.Center
        };

        private bool m_IsMouseOverItem;

        private bool IsMouseOverItem
        {
            get
            {
                return m_IsMouseOverItem;
            }
            set
            {
                // Repeated enter or leave events with an unchanged value cause no redundant
                // Invalidate.
                if (m_IsMouseOverItem != value)
                {
                    m_IsMouseOverItem = value;
                    Invalidate();
                }
            }
        }

        public ShareTo ShareInfo { get; set; }


        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            IsMouseOverItem = true;
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            IsMouseOverItem = false;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);

            // With no ShareInfo, only the base painting is drawn.
            if (ShareInfo is object)
            {
                Image icon_ = null;
                if (IsMouseOverItem)
                {
                    object argobj = ShareInfo.SelectedIcon;
                    if (!(argobj is null))
                    {
                        icon_ = (Image)argobj;
                    }
                    else
                    {
                        icon_ = (Image)ShareInfo.Icon;
                    }
                }
                else
                {
                    icon_ = (Image)ShareInfo.Icon;
                }

                if (icon_ is object)
                {
                    // Integer division centres the icon horizontally: Width 100 gives x = (100 -
                    // 52) / 2 = 24, and Width 101 also gives 24.
                    e.Graphics.DrawImage(icon_, new Rectangle((Width - ICON_SIZE.Width) / 2, 0, ICON_SIZE.Width, ICON_SIZE.Height));
                }

                // The caption band starts 8 pixels below the icon's 52-pixel bottom and runs to
                // the control's bottom edge.
                int iconTop = 60;
                // Desc takes priority, and Name is used when Desc is null or empty.
                string desc = string.IsNullOrEmpty(ShareInfo.Desc) ? (string)ShareInfo.Name : (string)ShareInfo.Desc;
                if (!string.IsNullOrEmpty(desc))
                {
                    e.Graphics.DrawString(desc, CommonUtility.Fonts.Font12, BRUSH_DESC, new Rectangle(0, iconTop, Width, Height - iconTop), FM_DESC);
                }
            }
        }
    }
}
