namespace Norreren.Logging
{
    /// <summary>Callback to use when a aditional information is required.</summary>
    /// <param name="sender">The sender that has invoked this event.</param>
    /// <param name="e">The original LogRequestMoreInformationEventArgs sent with the event.</param>
    public delegate void LogRequestMoreInformationEventHandler(object sender, LogRequestMoreInformationEventArgs e);
}
