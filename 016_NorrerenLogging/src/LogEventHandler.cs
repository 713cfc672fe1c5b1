namespace Norreren.Logging
{
    /// <summary>Callback to use when a log event occurs.</summary>
    /// <param name="sender">The sender that has invoked this event.</param>
    /// <param name="e">The original LogEventArgs object sent with the event.</param>
    public delegate void LogEventHandler(object sender, LogEventArgs e);
}
