/*
 * Enumerations for application role kinds and logging modes and levels; LoggingLevel values rise
 * with severity in steps of ten, with Off highest.
 */
using NLog;

namespace It.Cytatix.Logging
{
    public enum ApplicationRoleTypes
    {
        None = 0,
        Set = 10,
        SetUnset = 20,
    }

    public enum LoggingMode
    {
        Off = 0,
        Enhanced = 10,
        Standard = 20,
        Custom = 30,
    }
    public enum LoggingLevel
    {
        Trace = 10,
        Info = 20,
        Warn = 30,
        Error = 40,
        Fatal = 50,
        Off = 60
    }
}
