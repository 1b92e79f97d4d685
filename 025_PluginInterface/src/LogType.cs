namespace PluginInterface
{
    /// <summary>
    /// Kind of a log line that add-in code hands to the host's logger (027 ErrorCodeHelper writes
    /// Error). The value matches Error in the other parts' LogType enums.
    /// </summary>
    public enum LogType
    {
        Error = 3
    }
}
