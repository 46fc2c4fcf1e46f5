using System.Text;
using NLog;
using NLog.LayoutRenderers;
using NLog.Config;

namespace It.Cytatix.Logging
{
    [NotSupportedRuntime(Framework = NLog.Config.RuntimeFramework.DotNetCompactFramework)]
    [LayoutRenderer("levelnumber")]
    public class LoggingLevelNumberLayoutRenderer : LayoutRenderer
    {

        protected override int GetEstimatedBufferSize(LogEventInfo logEvent)
        {
            return 2;
        }

        protected override void Append(StringBuilder builder, LogEventInfo logEvent)
        {
            try
            {
          if (logEvent.Level == LogLevel.Trace || logEvent.Level == LogLevel.Debug)
                    builder.Append(this.ApplyPadding("10"));
                else if (logEvent.Level == LogLevel.Info)
                    builder.Append(this.ApplyPadding("20"));
                else if (logEvent.Level == LogLevel.Warn)
                    builder.Append(this.ApplyPadding("30"));
                else if (logEvent.Level == LogLevel.Error)
                    builder.Append(this.ApplyPadding("40"));
                else if (logEvent.Level == LogLevel.Fatal)
                    builder.Append(this.ApplyPadding("50"));
                else if (logEvent.Level == LogLevel.Off)
                    builder.Append(this.ApplyPadding("10"));
            }
            catch {}
        }
    }
}
