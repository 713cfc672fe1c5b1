using System;
using System.IO;

// The maker's logging library as this part calls it: one logger writing dated lines to a log file in the
// user's application data folder.
namespace KQC.Logging
{
    public enum LogLevel
    {
        Debug,
        Info,
        Warning,
        Error
    }

    public class Logger
    {
        private static readonly Lazy<Logger> lazy = new Lazy<Logger>(() => new Logger());
        private static readonly object lockObject = new object();

        public static Logger Instance => lazy.Value;

        /// <summary>The file the lines are written to; AppData\EVTAVIK\Norreren\NorrerenLite.log unless set.</summary>
        public static string LogFile { get; set; } = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "EVTAVIK", "Norreren", "NorrerenLite.log");

        public void Log(string message) => Log(message, LogLevel.Info);

        public void Log(string message, LogLevel level)
        {
            try
            {
                lock (lockObject)
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(LogFile));
                    File.AppendAllText(LogFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " [" + level + "] " + message + Environment.NewLine);
                }
            }
            catch (IOException)
            {
                // A log that can't be written must not stop the caller.
            }
        }

        public void Debug(string message) => Log(message, LogLevel.Debug);

        public void InfoLog(string message) => Log(message, LogLevel.Info);
    }
}
