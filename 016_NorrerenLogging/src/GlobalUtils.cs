using System;
using System.Diagnostics;
using System.Text;

namespace AlnoTro.Shared
{
    /// <summary>
    /// Shared helpers of the logging library: the Windows application log and the text of an
    /// exception chain.
    /// </summary>
    public static class GlobalUtils
    {
        public const string EventSource = "Norreren";

        /// <summary>
        /// Writes an entry to the application event log; a log that can't be written is skipped,
        /// so logging never stops the caller.
        /// </summary>
        public static void WriteToApplicationLog(string message, EventLogEntryType type)
        {
            try
            {
                EventLog.WriteEntry(EventSource, message, type);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// The messages of an exception and all its inner exceptions, outermost first, separated
        /// by " -> ".
        /// </summary>
        public static string GetInnerExceptions(Exception ex)
        {
            StringBuilder messages = new StringBuilder();
            for (Exception e = ex; e != null; e = e.InnerException)
            {
                if (messages.Length > 0)
                    messages.Append(" -> ");
                messages.Append(e.Message);
            }
            return messages.ToString();
        }
    }
}
