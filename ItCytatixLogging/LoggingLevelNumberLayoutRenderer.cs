/*
 * Writes a numeric code for each event's log level under the renderer name "levelnumber", without
 * using the CustomLayoutRenderer lookup.
 */
using System.Text;
using NLog;
using NLog.LayoutRenderers;
using NLog.Config;

namespace It.Cytatix.Logging
{
    [LayoutRenderer("levelnumber")]
    public class LoggingLevelNumberLayoutRenderer : LayoutRenderer
    {

        protected override void Append(StringBuilder builder, LogEventInfo logEvent)
        {
            try
            {
          // Trace and Debug share 10, then Info, Warn, Error and Fatal step up by 10 to 50; for
          // example, a Warn event writes "30".
          if (logEvent.Level == LogLevel.Trace || logEvent.Level == LogLevel.Debug)
                    builder.Append("10");
                else if (logEvent.Level == LogLevel.Info)
                    builder.Append("20");
                else if (logEvent.Level == LogLevel.Warn)
                    builder.Append("30");
                else if (logEvent.Level == LogLevel.Error)
                    builder.Append("40");
                else if (logEvent.Level == LogLevel.Fatal)
                    builder.Append("50");
                else if (logEvent.Level == LogLevel.Off)
                    builder.Append("10");
            }
            catch {}
        }
    }
}
