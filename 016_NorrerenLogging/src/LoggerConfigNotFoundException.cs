/*
 * An exception carrying only a message, derived from ApplicationException.
 */
using System;

namespace Norreren.Logging
{
    public class LoggerConfigNotFoundException : ApplicationException
    {
        /// <summary>
        /// Passes the message unchanged to the base constructor.
        /// </summary>
        public LoggerConfigNotFoundException(string msg) : base(msg)
        {
        }
    }
}
