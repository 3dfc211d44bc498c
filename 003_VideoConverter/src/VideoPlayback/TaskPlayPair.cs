namespace VideoPlayback
{
    /// <summary>
    /// A task and the player that is to apply it, paired while the view model's task stream filters
    /// and throttles them (BindingHelpers.MediaPlayerViewModel.CreateTaskPair).
    /// </summary>
    public sealed class TaskPlayPair<TTask, TPlayer>
    {
        public TaskPlayPair(TTask task, TPlayer videoPlayClass)
        {
            Task = task;
            VideoPlayClass = videoPlayClass;
        }

        public TTask Task { get; }

        public TPlayer VideoPlayClass { get; }
    }
}
