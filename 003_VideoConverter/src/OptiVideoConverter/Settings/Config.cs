/*
 * Holds three boolean options, each false until it is set.
 */
namespace OptiVideoConverter.Settings
{
    /// <summary>
    /// Конфигурация
    /// </summary>
    public class Config
    {
        public bool UseLowPriorityMode { get; set; }
        public bool LimitProcessors { get; set; }
        public bool KeepDateModified { get; set; }
    }
}
