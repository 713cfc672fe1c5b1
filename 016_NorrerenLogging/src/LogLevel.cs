/*
 * Verbosity levels from OFF (0) up to ALL; Logger.setLoggerLevel maps each one to a log4net Level.
 */
namespace Norreren.Logging
{
    public enum LogLevel
    {
        OFF = 0,
        FATAL,
        ERROR,
        WARN,
        INFO,
        DEBUG,
        ALL
    }
}
