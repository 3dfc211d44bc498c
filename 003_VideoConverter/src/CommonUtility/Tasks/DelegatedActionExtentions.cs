using System;

namespace CommonUtility.Tasks
{
    /// <summary>
    /// Extensions for <see cref="DelegatedAction"/>
    /// </summary>
    public static class DelegatedActionExtentions
    {
        /// <summary>
        /// Execute <paramref name="delegatedAction"/> on current thread
        /// </summary>
        /// <param name="delegatedAction">
        /// <see cref="DelegatedAction"/> to execute
        /// </param>
        public static void ExecuteSync(
            this DelegatedAction delegatedAction)
        {
            // This cast throws InvalidCastException if ActionArguments is of any other type.
            var actionArguments
                = (DelegatedActionAsyncArguments)
                    delegatedAction.ActionArguments;

            // Execute action
            actionArguments.Action(actionArguments.ActionArg);

            // Invoke finish
            actionArguments.Finished?.Invoke(
                actionArguments.ActionArg);
        }

        /// <summary>
        /// Execute <paramref name="delegatedAction"/>
        /// on thread pool
        /// </summary>
        /// <param name="delegatedAction">
        /// <see cref="DelegatedAction"/> to execute
        /// </param>
        public static void ExecuteAsync(
            this DelegatedAction delegatedAction)
        {
            // Finished runs after Action, on the same thread. If Action throws, Finished is not
            // called.
            var actionArguments
                = (DelegatedActionAsyncArguments)
                    delegatedAction.ActionArguments;

            // Resetting before queuing makes WaitOne below wait for this run rather than an
            // earlier signal.
            actionArguments.InitResetEvent.Reset();

            System.Threading.ThreadPool.QueueUserWorkItem(state =>
            {
                // Execute action
                actionArguments.Action(actionArguments.ActionArg);

                if (actionArguments.Finished != null)
                {
                    var args = actionArguments;

                    // The caller is released before Finished is queued, so Finished may run after
                    // ExecuteAsync has returned.
                    actionArguments.InitResetEvent.Set();

                    // Finished runs on its own pool thread, separate from the one that ran Action.
                    System.Threading.ThreadPool.QueueUserWorkItem(
                        state2 =>
                        {
                            // Invoke finished
                            args.Finished(args.ActionArg);
                        });
                }
                else
                {
                    actionArguments.InitResetEvent.Set();
                }
            });

            // The caller blocks until Action completes. Only the Finished callback overlaps with
            // the caller.
            actionArguments.InitResetEvent.WaitOne();
        }
    }
}
