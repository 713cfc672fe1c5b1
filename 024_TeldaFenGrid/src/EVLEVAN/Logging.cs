// The maker's logging levels as this part names them.
namespace EVLEVAN.Logging
{
    public enum LogLevel
    {
        DEBUG,
        INFO,
        WARN,
        ERROR
    }
}
