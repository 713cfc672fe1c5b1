/*
 * Contract for a named object that configures output on a given log4net logger.
 */
using log4net;

namespace Norreren.Logging
{
    public interface ILogAppender
    {
        string Name { get; }
        void InitializeAppender(ILog logger);
    }
}
