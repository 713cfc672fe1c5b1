/*
 * Contract for setting up logging from an array of per-logger configurations.
 */
namespace Norreren.Logging
{
    public interface ILogConfigure
    {
        void InitializeLogging(LoggerConfig[] loggerConfigList);
    }
}
