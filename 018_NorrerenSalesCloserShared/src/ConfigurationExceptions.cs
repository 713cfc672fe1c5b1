using System;

namespace Norreren.SalesCloser.Shared.Exceptions
{
    /// <summary>
    /// The settings could not be saved.
    /// </summary>
    public class InvalidConfigurationException : ApplicationException
    {
        public InvalidConfigurationException(string msg)
            : base(msg)
        { }
    }

    /// <summary>
    /// Neither the settings file nor its backup could be read.
    /// </summary>
    public class ConfigLoadingFailedException : ApplicationException
    {
        public ConfigLoadingFailedException(string msg)
            : base(msg)
        { }
    }

    /// <summary>
    /// There is no settings file and no backup.
    /// </summary>
    public class ConfigFileNotFoundException : ApplicationException
    {
        public ConfigFileNotFoundException(string msg)
            : base(msg)
        { }
    }
}
