/*
 * Immutable per-logger settings read by the Logger constructor: a name, its appenders, and a level
 * that is INFO unless the extensive-logs flag makes it DEBUG.
 */
namespace Norreren.Logging
{
    public class LoggerConfig
    {
        string m_loggerName;
        ILogAppender[] m_appenders;
        LogLevel m_logLevel = LogLevel.INFO;

        public LoggerConfig(string loggerName, ILogAppender[] appenders, bool enableExtensiveLogFiles)
        {
            m_loggerName = loggerName;
            // The caller's array is kept by reference, so later changes to it show through
            // AppenderList.
            m_appenders = appenders;
            if(enableExtensiveLogFiles)
                m_logLevel = LogLevel.DEBUG;
        }

        public string Name
        {
            get { return this.m_loggerName; }
        }

        public LogLevel LogLevel
        {
            get { return m_logLevel; }
        }

        public ILogAppender[] AppenderList
        {
            get { return this.m_appenders; }
        }
    }
}
