/*
 * Severity levels for log entries, numbered 1 to 3.
 */
namespace Logging {

    public enum LogType {Info = 1, Warning = 2, Error = 3};

}
