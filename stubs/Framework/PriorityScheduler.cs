// Stand-in for the missing UI helper library "Framework": PriorityScheduler, a task scheduler whose
// tasks run on threads of a given priority (FontCacheBuilder builds the font cache below normal).
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;

namespace Framework.SystemEx
{
	public class PriorityScheduler : TaskScheduler
	{
		public static readonly PriorityScheduler BelowNormal = new PriorityScheduler(ThreadPriority.BelowNormal);

		private readonly ThreadPriority priority;

		public PriorityScheduler(ThreadPriority priority)
		{
			this.priority = priority;
		}

		protected override void QueueTask(Task task)
		{
			new Thread(() => TryExecuteTask(task)) { IsBackground = true, Priority = priority }.Start();
		}

		protected override bool TryExecuteTaskInline(Task task, bool taskWasPreviouslyQueued) => false;

		protected override IEnumerable<Task> GetScheduledTasks() => Enumerable.Empty<Task>();
	}
}
