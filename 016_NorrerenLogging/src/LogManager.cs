/*
 * Holds process-wide logging setup. A lazily created singleton loads a log4net XML file and
 * remembers its path, while static members keep a name-to-Logger table built from LoggerConfig
 * arrays and change levels across that table. ConfigureLogging needs to run before CreateLoggers,
 * because each config's appenders look up targets that the XML file must already have attached.
 * The static MakeTraceMessage overloads turn a message and an exception into one text block.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Globalization;

using AlnoTro.Shared;

using log4net.Config;

namespace Norreren.Logging
{
    public class LogManager
    {
        static LogManager current = null;
        /// <summary>
        /// Keyed by logger name; filled only by CreateLoggers and read by GetLogger and
        /// EnableExtensiveLogs.
        /// </summary>
        private static Hashtable htLoggers = new Hashtable();

        class ObjectPair
        {
            private object name;
            private object value;

            public ObjectPair()
            {
            }

            public ObjectPair(object name)
            {
                this.name = name;
                this.value = name;
            }

            public ObjectPair(object name, object val)
            {
                this.name = name;
                this.value = val;
            }

            public object Name
            {
                get { return this.name; }
                set { this.name = value; }
            }

            public object Value
            {
                get { return this.value; }
                set { this.value = value; }
            }
        }

        private string configurationFilePath;

        private LogManager() { }

        public static LogManager GetInstance()
        {
            // Locking the type object makes the null check and the creation atomic, so concurrent
            // first calls share one instance.
            lock (typeof(LogManager))
            {
                if (current == null)
                {
                    current = new LogManager();
                }
                return current;
            }
        }

        public void ConfigureLogging(string loggerConfigFileName)
        {
            // This call runs before the existence check, so it happens even when the file is
            // missing and the exception follows.
            GlobalUtils.WriteToApplicationLog("LoggerConfigFileName: " + loggerConfigFileName, EventLogEntryType.Information);
            if (File.Exists(loggerConfigFileName))
            {
                XmlConfigurator.Configure(new FileInfo(loggerConfigFileName));
                // Stored only after Configure returns, so ConfigurationFilePath keeps its previous
                // value, initially null, when no file is loaded.
                this.configurationFilePath = loggerConfigFileName;
            }
            else
                throw new LoggerConfigurationNotFoundException(String.Format("LogManager configuration file :{0} does not exist", loggerConfigFileName));
        }

        public static Logger GetLogger(string loggerName)
        {
            // A name that is not in the table gets a new Logger built from the name alone. That
            // Logger has no log4net logger behind it, so its logging methods return without
            // writing, and it is not added to the table.
            if (htLoggers.ContainsKey(loggerName))
                return (Logger)htLoggers[loggerName];
            else
                return new Logger(loggerName);
        }

        public static void CreateLoggers(LoggerConfig[] loggerCfgList)
        {
            if (htLoggers != null)
                htLoggers.Clear();
            else
                htLoggers = new Hashtable();
            for(int i = 0;i < loggerCfgList.Length; ++i)
            {
                Logger logger = new Logger(loggerCfgList[i]);
                // Hashtable.Add throws ArgumentException when two configs share a name, which
                // leaves only the loggers added before it in the table.
                htLoggers.Add(loggerCfgList[i].Name, logger);
            }
        }

        public static void EnableExtensiveLogs(bool extensiveLogsEnabled)
        {
            IDictionaryEnumerator loggerEnumerator = htLoggers.GetEnumerator();
            // Every registered logger is set to DEBUG when the flag is true and to INFO when it is
            // false, whatever level its LoggerConfig gave.
            LogLevel logLevel = LogLevel.INFO;
            if(extensiveLogsEnabled)
                logLevel = LogLevel.DEBUG;
            while (loggerEnumerator.MoveNext())
                ((Logger)loggerEnumerator.Value).setLoggerLevel(logLevel);
        }

        public string ConfigurationFilePath
        {
            get
            {
                lock (this) { return this.configurationFilePath; }
            }
        }			

        public static string MakeTraceMessage(Exception t)
        {
            return MakeTraceMessage(null, t);
        }

        /// <summary>
        /// Example: the message "Save failed" with an exception whose Message is " bad state "
        /// gives "Save failed", the exception's full type name, "bad state" and the trimmed stack
        /// trace, separated by blank lines and dashed rules. Without a message the first part is
        /// dropped, and with neither argument the result is empty.
        /// </summary>
        public static string MakeTraceMessage(object message, Exception t)
        {
            if (message == null)
            {
                if (t == null)
                    return String.Empty;
                return String.Format(CultureInfo.CurrentCulture, "{0}\r\n\r\n-----------------\r\n\r\n{1}\r\n\r\n-----------------\r\n\r\n{2}",
                    t.GetType() == null || t.GetType().FullName == null ? String.Empty : t.GetType().FullName,
                    t.Message == null ? String.Empty : t.Message.Trim(),
                    t.StackTrace == null ? String.Empty : t.StackTrace.Trim());
            }

            if (t == null)
                return message.ToString();

            return String.Format(CultureInfo.CurrentCulture, "{0}\r\n\r\n{1}\r\n\r\n-----------------\r\n\r\n{2}\r\n\r\n-----------------\r\n\r\n{3}",
                message,
                t.GetType() == null || t.GetType().FullName == null ? String.Empty : t.GetType().FullName,
                t.Message == null ? String.Empty : t.Message.Trim(),
                t.StackTrace == null ? String.Empty : t.StackTrace.Trim());
        }

        public static string MakeTraceMessage(object message)
        {
            if (message != null)
                return message.ToString();

            return String.Empty;
        }
    }
}
