namespace SubscribSymbols.gclass
{
    /// <summary>
    /// Log of the trading screens (MdiTrading.pLogger): hands each line to 005's Logging.Logger,
    /// which queues it and writes it to the day's log file.
    /// </summary>
    public class Logger : Logging.Logger
    {
        public void WriteLine(LogType logtype, string message)
        {
            base.WriteLine((Logging.LogType)(int)logtype, message);
        }

        public void WriteLine(PluginInterface.LogType logtype, string message)
        {
            base.WriteLine((Logging.LogType)(int)logtype, message);
        }
    }
}
