/*
 * Static logging helper that writes timestamped, level-tagged messages through
 * System.Diagnostics.Trace. Init attaches a text listener for the log file, so the file only
 * receives messages once Init has run. Every WriteToLog overload passes into the five-argument
 * version. WriteToEventLog writes to the Windows Application event log and falls back to the trace
 * log when that fails.
 */
using System;
using System.Windows.Forms;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;

namespace TeldaFen.Grid
{
	/// <summary>
	/// quick and simple 
	/// </summary>
	public class Log
	{
		public enum DiagnosticLevel
		{
			ErrorLog = 0,
			WarningLog = 1,
			InfoLog = 2,
		}

		#region Logging (diagnostics)
		/// <summary>
		/// Appends log file
		/// </summary>
		private static TextWriterTraceListener _textLog;
		public static void Init()
		{
			// Files over 4194304 bytes (4 × 1024 × 1024) are deleted so logging starts fresh. A
			// failed delete is ignored, so the file keeps growing until a later Init manages to
			// delete it.
			if (File.Exists(Globals.LogFile))
			{
				//file exceeds 4 megabytes...delete
				if (new FileInfo(Globals.LogFile).Length > 4194304)
				{
					try
					{
						File.Delete(Globals.LogFile);
					}
					catch { } // file might be in use or locked..try again next time
				}
			}

			// try to initialize logging
			try
			{
				// If this throws, _textLog stays null and no file listener is added, so messages
				// reach only Trace's other listeners.
				_textLog = new TextWriterTraceListener(Globals.LogFile);
			}
			catch { } // log may be in use or locked

			//turn on autoflush
			Trace.AutoFlush = true;
			//turn on indent
			Trace.IndentSize = 4;

			//add listener
			if (_textLog != null)
				Trace.Listeners.Add(_textLog);

		}

		/// <summary>
		/// Indent logged messages
		/// </summary>
		public static void IncreaseLogIndent()
		{
			Trace.Indent();
		}

		/// <summary>
		/// Unindent logged messages
		/// </summary>
		public static void DecreaseLogIndent()
		{
			Trace.Unindent();
		}

		public static void WriteToEventLog(string message)
		{
			//Write to Windows Logs >> Application Event Log
			try
			{
                // The event source name joins company, product and version with dots; each entry
                // uses event ID 999 at Information level.
                EventLog.WriteEntry(Globals.CompanyName + "." + Globals.ProductName + "." + Globals.ProductVersion, message, EventLogEntryType.Information, 999);
			}
			catch (Exception)
			{
				try
				{
					WriteToLog(message + "Failed to WriteToEventLog : ", DiagnosticLevel.InfoLog);
				}
				catch (Exception) { }
			}
		}

		/// <summary>
		/// Shorter overloads pass no exception, error ID 0, and showToUser true unless a value is
		/// given.
		/// </summary>
		public static void WriteToLog(string message, DiagnosticLevel level)
		{
			WriteToLog(message, null, level, 0, true);
		}

		public static void WriteToLog(string message, DiagnosticLevel level, bool showToUser)
		{
			WriteToLog(message, null, level, 0, showToUser);
		}

		public static void WriteToLog(string message, Exception exception, DiagnosticLevel level)
		{
			WriteToLog(message, exception, level, 0, true);
		}

        public static void WriteToLog(string message, Exception exception, DiagnosticLevel level, int errorID, bool showToUser)
        {
            // Keeps the unprefixed text so the dialog shows the message without the timestamp and
            // level.
            string error = message;

            // For example, "disk full" at ErrorLog becomes "[<now>## ErrorLog## disk full[".
            message = "[" + DateTime.Now + "## " + level + "## " + message + "[";

            switch (level)
            {
                case DiagnosticLevel.ErrorLog:

                    // Only errors with an exception add its full text and may open a modal
                    // ErrorWindow; any failure while showing it is swallowed.
                    if (exception != null)
                    {
                        Trace.WriteLine(message + "\r\nERROR : " + exception.ToString());

                        if (!string.IsNullOrEmpty(message) && showToUser)
                        {
                            try
                            {
                                ErrorWindow errdlg = new ErrorWindow(error, exception.ToString(), exception);
                                errdlg.ShowDialog();
                                errdlg.Dispose();
                            }
                            catch (Exception) { }
                        }
                    }
                    else
                    {
                        Trace.WriteLine(message);
                    }

                    break;

                case DiagnosticLevel.WarningLog:
                    Trace.WriteLine(message);
                    break;

                case DiagnosticLevel.InfoLog:
                    Trace.WriteLine(message);
                    break;
            }
        }
		#endregion
	}

}
