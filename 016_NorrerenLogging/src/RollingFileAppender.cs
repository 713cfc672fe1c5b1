/*
 * Points a log4net rolling file appender, which the XML configuration has already attached, at a
 * chosen file and size limit. It finds that appender by this object's name on the log4net logger
 * behind the given ILog, and it changes nothing if no such appender exists.
 */
using log4net;
using log4net.Appender;
using log4net.Repository.Hierarchy;

namespace Norreren.Logging
{
    public class RollingFileAppender : ILogAppender
    {
        string m_name;
        string m_outputFile;
        int m_logFileSize = 1;

        public RollingFileAppender(string name, string outputFile, int logFileSizeInMB)
        {
            m_name = name;
            m_outputFile = outputFile;
            m_logFileSize = logFileSizeInMB;
        }

        public string Name
        {
            get { return this.m_name; }
        }

        public void InitializeAppender(ILog logger)
        {
            log4net.Repository.Hierarchy.Logger loggerImplementation = (log4net.Repository.Hierarchy.Logger)log4net.LogManager.GetRepository().GetLogger(logger.Logger.Name);
            // The explicit cast throws InvalidCastException if the appender with this name is of a
            // different type.
            log4net.Appender.RollingFileAppender hierarchyAppender = (log4net.Appender.RollingFileAppender)loggerImplementation.GetAppender(this.Name);

            /* If appender is not found then don't do anything */
            if (hierarchyAppender != null)
            {
                hierarchyAppender.File = m_outputFile;
                // A size of 5 becomes "5MB"; ActivateOptions then applies the new file and limit.
                hierarchyAppender.MaximumFileSize = this.m_logFileSize.ToString() + "MB";
                hierarchyAppender.ActivateOptions();
            }
        }
    }
}
