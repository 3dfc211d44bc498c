using Framework.Helper;
using System.Windows.Forms;

namespace VideoConverter
{
    /// <summary>
    /// 任务队列项
    /// </summary>
    public partial class TaskItem : BindableBase
    {
        /// <summary>
        /// 任务的状态
        /// </summary>
        public enum TaskState
        {
            /// <summary>
            /// 源格式验证中
            /// </summary>
            Validating,

            /// <summary>
            /// 源格式错误
            /// </summary>
            Invalid,

            /// <summary>
            /// 源格式有效
            /// </summary>
            Valid,

            /// <summary>
            /// 正在等待转换
            /// </summary>
            Waiting,

            /// <summary>
            /// 转换中
            /// </summary>
            Converting,
            /// <summary>
            /// 转换挂起
            /// </summary>
            ConvertSuspend,
            /// <summary>
            /// 转换完成
            /// </summary>
            ConvertSuccessful,
            /// <summary>
            /// 转换失败
            /// </summary>
            ConvertFailed,
        }
    }
}
