/*
 * Logging contract with one method per severity; only Error and Fatal also take an exception.
 */
using System;

namespace Norreren.Logging
{
    public interface ILogger
    {
        void Debug(string message);
        void Info(string message);
        void Warn(string message);
        void Error(string message, System.Exception ex);
        void Fatal(string message, System.Exception ex);
    }
}
