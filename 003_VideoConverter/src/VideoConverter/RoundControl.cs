/*
 * Gives a user control a rounded-rectangle outline path and tracks the pointer against it. The
 * path is rebuilt when the size or Radius changes, and OutLine exposes it to derived classes for
 * painting or hit-testing. Mouse events update two flags: the pointer is inside the outline, and a
 * press started inside it. Each flag change calls a virtual hook and then repaints.
 */
using CommonUtility;
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
namespace VideoConverter
{
    public partial class RoundControl
    { 
        private bool hasBorder = true;
        [System.ComponentModel.DefaultValue(true)]
        public bool HasBorder
        {
            get => hasBorder;
            // Repaints only on an actual change, so assigning the same value does nothing.
            set
            {
                if (hasBorder == value)
                    return;

                hasBorder = value;
                Invalidate();
            }
        }

        public RoundControl()
        {
            InitializeComponent();
            Font = Fonts.Font12;
        }



        #region 计算出域

        private float radius = 6;
        protected float Radius
        {
            get => radius;
            // An unchanged value returns early; any accepted value stores it and rebuilds the
            // outline at once.
            set
            {
                if (radius == value || !(radius >= 0))
                    return;
                radius = value;
                ComputeRegion();
            }
        }

        private object lockObj = new object();

        private void ComputeRegion()
        {
            float X = 0f, Y = 0f;
            // One pixel is taken off so the right and bottom edges land on the last visible pixel.
            // At the default 95x30 size, the path spans 0..94 by 0..29.
            float width = Width - 1;
            float height = Height - 1;
            GraphicsPath gp = new GraphicsPath();
            if (radius == 0)
            {
                gp.AddRectangle(new RectangleF(X, Y, width, height));
            }
            else
            {
                // Each corner arc sits in a d by d box. With radius 6 on 95x30, d is 12, so the
                // right arcs' boxes start at x 82 and the bottom arcs' boxes start at y 17.
                float d = Radius * 2;
                gp.AddLine(X + radius, Y, X + width - d, Y);//顶边
                gp.AddArc(X + width - d, Y, d, d, 270, 90);//右上弧形
                gp.AddLine(X + width, Y + radius, X + width, Y + height - d);//右边
                gp.AddArc(X + width - d, Y + height - d, d, d, 0, 90);//右下弧形
                gp.AddLine(X + width - d, Y + height, X + radius, Y + height);//底边
                gp.AddArc(X, Y + height - d, d, d, 90, 90);//左下弧形
                gp.AddLine(X, Y + height - d, X, Y + radius);//左边
                gp.AddArc(X, Y, d, d, 180, 90);//左上弧形
                gp.CloseFigure();//闭合曲线
            }
            // The previous path is disposed only after the new one is built, and the swap happens
            // under the lock.
            lock (lockObj)
            {
                if (this.outLine != null)
                    this.outLine.Dispose();
                outLine = gp;
            }
        }
        #endregion
        #region 绘图

        private GraphicsPath outLine;

        protected GraphicsPath OutLine => this.outLine;
        #endregion

        #region 鼠标事件

        /// <summary>
        /// True only while a press that began inside the outline has not yet been released.
        /// </summary>
        private bool m_mouseDownRegion = false;


        private bool m_mouseInRegion = false;
        protected bool MouseInRegion
        {
            get => m_mouseInRegion;
            private set
            {
                if (m_mouseInRegion == value)
                    return;

                m_mouseInRegion = value;
                OnMouseInRegionChanged();
                Invalidate();
            }
        }

        protected bool MouseDownRegion
        {
            get => m_mouseDownRegion;
            private set
            {
                if (m_mouseDownRegion == value)
                    return;

                m_mouseDownRegion = value;
                OnMouseDownRegionChanged();
                Invalidate();
            }
        }

       



        /// <summary>
        /// A press counts only if the last mouse move placed the pointer inside the outline.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            MouseDownRegion = MouseInRegion;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            // Until the first size change there is no outline, so the pointer counts as outside.
            this.MouseInRegion = outLine != null && outLine.IsVisible(e.Location);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            MouseDownRegion = false;
        }


        protected override void OnMouseLeave(System.EventArgs e)
        {
            base.OnMouseLeave(e);
            MouseInRegion = false;
        }
        protected override void OnSizeChanged(System.EventArgs e)
        {
            base.OnSizeChanged(e);
            ComputeRegion();
        }

        protected virtual void OnMouseInRegionChanged()
        {
        }

        protected virtual void OnMouseDownRegionChanged()
        {
        }

        /// <summary>
        /// Refreshes the hover flag without waiting for a mouse move. It converts the screen cursor
        /// position to client coordinates before testing it against the outline.
        /// </summary>
        protected void UpdateMouseInRegion()
        {
            Point mousePoint = PointToClient(Control.MousePosition);
            MouseInRegion = OutLine != null && OutLine.IsVisible(mousePoint);
        }

        #endregion
    }
}
