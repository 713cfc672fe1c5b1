/*
 * Extends LogEventArgs with one settable string; every constructor passes its arguments straight
 * to the matching base constructor.
 */
using System;

namespace Norreren.Logging
{
    public class LogRequestMoreInformationEventArgs : LogEventArgs
    {
        private String moreInformationMessage = null;
        public LogRequestMoreInformationEventArgs(LogType type, object message, Exception t) :
            base(type, message, t)
        {
        }

        public LogRequestMoreInformationEventArgs(LogType type, object message) :
            base(type, message)
        {
        }

        public LogRequestMoreInformationEventArgs(LogType type) :
            base(type)
        {
        }

        public LogRequestMoreInformationEventArgs() :
            base()
        {
        }

        /// <summary>
        /// Unlike the inherited values, this can change after construction, so a handler receiving
        /// the args can fill it in; it stays null until set.
        /// </summary>
        public string MoreInformationMessage
        {
            get { return moreInformationMessage; }
            set { moreInformationMessage = value; }
        }
    }
}
