/*
 * Serves as the base user control, creating a component container, using DPI auto-scaling and
 * disposing the container along with the control. Its DesignMode property returns true when the
 * base property reports design mode and otherwise falls back to IsDesignMode.
 */
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
    [DesignerGenerated()]
    public class UserControlEx : UserControl
    {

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
            components = new System.ComponentModel.Container();
            AutoScaleMode = AutoScaleMode.Dpi;
        }

        public UserControlEx() : base()
        {
            //This call is required by the designer.
            InitializeComponent();
        }

        private bool IsDesignMode
        {
            get
            {
                // Fixed at false, so DesignMode currently matches base.DesignMode.
                return false;
            }
        }

        /// <summary>
        /// Because "new" hides the property rather than overriding it, code that holds a plain
        /// UserControl reference still reads the base property.
        /// </summary>
        public new bool DesignMode
        {
            get
            {
                if (base.DesignMode)
                {
                    return true;
                }
                else
                {
                    return IsDesignMode;
                }
            }
        }
    }
}
