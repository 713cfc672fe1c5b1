/*
 * Wraps a log4net logger behind ILogger. Only the LoggerConfig constructor binds a log4net logger,
 * sets its level and lets each configured appender adjust it. A Logger built from a name alone
 * stays unconfigured, and every logging call on it returns at once. Debug, Warn, Error and Fatal
 * prefix the message with the calling class and method taken from the stack, Error and Fatal also
 * append text derived from the exception, and Info writes the message as given.
 */
using System;
using System.Diagnostics;

using log4net;

using AlnoTro.Shared;

namespace Norreren.Logging
{
    public class Logger : ILogger
    {
        ILog m_logImplementation = null;
        LogManager m_lm = null;
        /// <summary>
        /// Set to true only after the LoggerConfig constructor finishes binding; every logging
        /// method checks it first.
        /// </summary>
        bool m_isConfigured = false;
        string m_name;

        public Logger(string loggerName)
        {
            initLogger(loggerName);
        }

        public Logger(LoggerConfig loggerConfig)
        {
            initLogger(loggerConfig.Name);
            // Must be assigned before setLoggerLevel runs, because that method does nothing while
            // this field is null.
            m_logImplementation = log4net.LogManager.GetLogger(loggerConfig.Name);
            if (m_logImplementation != null)
            {
                setLoggerLevel(loggerConfig.LogLevel);
                // Each appender receives the bound log4net logger and looks up its own target by
                // name; a null AppenderList throws NullReferenceException here.
                for (int i = 0; i < loggerConfig.AppenderList.Length; ++i)
                    loggerConfig.AppenderList[i].InitializeAppender(m_logImplementation);
                m_isConfigured = true;
            }
        }

        private void initLogger(string loggerName)
        {
            this.m_name = loggerName;
            this.m_lm = LogManager.GetInstance();
        }

        public void setLoggerLevel(LogLevel logLevel)
        {
            if (m_logImplementation == null)
                return;
            // The cast assumes log4net's Hierarchy repository; the level goes on the hierarchy
            // logger registered under this Logger's name.
            log4net.Repository.Hierarchy.Logger logger = (log4net.Repository.Hierarchy.Logger)log4net.LogManager.GetRepository().GetLogger(this.m_name);
            if (logger == null)
                return;
            switch (logLevel)
            {
                case LogLevel.OFF:
                    logger.Level = log4net.Core.Level.Off;
                    break;
                case LogLevel.FATAL:
                    logger.Level = log4net.Core.Level.Fatal;
                    break;
                case LogLevel.ERROR:
                    logger.Level = log4net.Core.Level.Error;
                    break;
                case LogLevel.WARN:
                    logger.Level = log4net.Core.Level.Warn;
                    break;
                case LogLevel.INFO:
                    logger.Level = log4net.Core.Level.Info;
                    break;
                case LogLevel.DEBUG:
                    logger.Level = log4net.Core.Level.Debug;
                    break;
                case LogLevel.ALL:
                    logger.Level = log4net.Core.Level.All;
                    break;
                // Values outside the enum, such as a cast integer 9, fall back to Info.
                default:
                    logger.Level = log4net.Core.Level.Info;
                    break;
            }
        }

        private string getClassAndMethodName()
        {
            StackTrace stackTrace = new StackTrace(true);
            string strCallClassMethodName = "";
            if (stackTrace.FrameCount > 0)
            {
                try
                {
                    // logging well be called from Debug(), Info() etc methods
                    // and style toLogFrame = 2 will identify logging call only
                    StackFrame sf = stackTrace.GetFrame(2);
                    // Produces text such as "OrderService<TAB>Save<TAB>", and the public methods
                    // then add ":" and the message. If frame 2 is missing or has no declaring
                    // type, the exception is swallowed and the prefix is empty.
                    strCallClassMethodName = sf.GetMethod().DeclaringType.Name + "\t" + sf.GetMethod().Name + "\t";
                    return strCallClassMethodName;
                }
                catch (Exception)
                { return ""; }
            }
            else
                return strCallClassMethodName;
        }

        /// <summary>
        /// Lists every frame from this method outward, one per line, each indented two spaces more
        /// than the one before, after a "Stack trace:" heading.
        /// </summary>
        private string getStackTrace()
        {
            StackTrace stackTrace = new StackTrace(true);
            string strCallStack = "";
            string leftMargin = "  ";
            for (int frameIndex = 0; frameIndex < stackTrace.FrameCount; frameIndex++)
            {
                StackFrame sf = stackTrace.GetFrame(frameIndex);
                strCallStack = strCallStack + "\r\n" + string.Format(leftMargin + "Type:{0} Method:{1}", sf.GetMethod().DeclaringType, sf.GetMethod());

                leftMargin += "  ";
            }

            return "\r\n\nStack trace:" + strCallStack;
        }

        public void Debug(string message)
        {
            if (!m_isConfigured || this.m_logImplementation == null)
                return;
            message = this.getClassAndMethodName() + ":" + message;
            this.m_logImplementation.Debug(message);
        }

        public void Info(string message)
        {
            if (!m_isConfigured || this.m_logImplementation == null)
                return;
            // Unlike the other levels, Info adds no caller prefix.
            this.m_logImplementation.Info(message);
        }

        public void Warn(string message)
        {
            if (!m_isConfigured || this.m_logImplementation == null)
                return;
            message = this.getClassAndMethodName() + ":" + message;            
            this.m_logImplementation.Warn(message);
        }

        public void Error(string message, System.Exception ex)
        {
            if (!m_isConfigured || this.m_logImplementation == null)
                return;
            // The result has the shape "Class<TAB>Method<TAB>:message:" followed by whatever
            // GlobalUtils.GetInnerExceptions returns for ex; log4net receives only this text, not
            // the exception object.
            message = this.getClassAndMethodName() + ":" + message + ":" + GlobalUtils.GetInnerExceptions(ex);
            this.m_logImplementation.Error(message);
        }

        public void Fatal(string message, System.Exception ex)
        {
            if (!m_isConfigured || this.m_logImplementation == null)
                return;
            message = this.getClassAndMethodName() + ":" + message + ":" + GlobalUtils.GetInnerExceptions(ex);
            this.m_logImplementation.Fatal(message);
        }
    }
}
