/*
 * Holds one queued log entry: its severity level and message text.
 */
namespace Logging
{
    public class LogMsg
    {
        public LogType L_Type;
        public string L_Msg;
    }
}
