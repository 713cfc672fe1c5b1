/*
 * Immutable event data pairing a LogType with an optional message object and exception; each
 * shorter constructor sets the parts it omits to null, and the parameterless one also uses
 * LogType.Unknown.
 */
using System;

namespace Norreren.Logging
{
    public class LogEventArgs : EventArgs
    {
        /// <summary>
        /// These numbers do not follow LogLevel's order: casting LogType.Info (1) to LogLevel
        /// yields FATAL, so the two enums are not interchangeable by value.
        /// </summary>
        public enum LogType
        {
            Unknown = 0,
            Info = 1,
            Error = 2,
            Debug = 3,
            Warn = 4,
            Fatal = 5
        }

        private readonly LogType type;
        /// <summary>
        /// Held as object, so consumers convert it themselves.
        /// </summary>
        private readonly object message;
        private readonly Exception error;

        public LogEventArgs(LogType type, object message, Exception t)
        {
            this.type = type;
            this.message = message;
            this.error = t;
        }

        public LogEventArgs(LogType type, object message)
        {
            this.type = type;
            this.message = message;
            this.error = null;
        }

        public LogEventArgs(LogType type)
        {
            this.type = type;
            this.message = null;
            this.error = null;
        }

        public LogEventArgs()
        {
            this.type = LogType.Unknown;
            this.message = null;
            this.error = null;
        }

        public LogType Type
        {
            get { return type; }
        }

        public object Message
        {
            get { return message; }
        }

        public Exception Error
        {
            get { return error; }
        }
    }
}
