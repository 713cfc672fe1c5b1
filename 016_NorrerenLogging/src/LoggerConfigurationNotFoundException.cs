/*
 * Thrown by LogManager.ConfigureLogging when the given configuration file does not exist.
 */
using System;

namespace Norreren.Logging
{
    public class LoggerConfigurationNotFoundException : ApplicationException
    {
        public LoggerConfigurationNotFoundException(string msg)
            : base(msg)
        {
        }
    }
}
