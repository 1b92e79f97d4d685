/*
 * Log severities numbered in rising order, from DEBUG at 0 to ERROR at 3.
 */
namespace FEAPI
{

    public enum LogLevel
    {
        DEBUG = 0,
        INFO = 1,
        WARN = 2,
        ERROR = 3
    }
}
