using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using It.Cytatix.Logging;
using NLog;
using NLog.Config;
using NLog.Layouts;
using Xunit;

public class LoggingTests
{
    static readonly string ConfigPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NLog.config");

    static string LogWith(LogFactory factory, string message, params (string, object)[] properties)
    {
        var logEvent = new LogEventInfo(LogLevel.Info, "test", message);
        foreach (var (name, value) in properties) logEvent.Properties[name] = value;
        factory.GetLogger("test").Log(logEvent);
        return message;
    }

    static XDocument WriteSessions(string dir, int sessions)
    {
        for (int i = 0; i < sessions; i++)
        {
            string xml = File.ReadAllText(ConfigPath).Replace("${basedir}/logs", dir);
            var factory = new LogFactory(XmlLoggingConfiguration.CreateFromXmlString(xml));
            LogWith(factory, "call " + i, ("idpatient", "P1"), ("idpath", "7"), ("key1", "k1"), ("key2", "k2"));
            factory.Shutdown();
        }
        return XDocument.Load(Path.Combine(dir, "Log.xml"));
    }

    [Fact]
    public void ShippedConfigWritesRendererValuesThroughTheXmlTarget()
    {
        string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
        var ev = WriteSessions(dir, 1).Root.Elements("event").Single();
        Assert.Equal("20", (string)ev.Attribute("level"));
        Assert.Equal("P1", (string)ev.Attribute("idpatient"));
        Assert.Equal("7", (string)ev.Attribute("idpath"));
        Assert.Equal("", (string)ev.Attribute("ipaddress"));
        Assert.Equal("k1|key2:k2", (string)ev.Attribute("data"));
        Assert.Equal("call 0", ev.Value);
    }

    [Fact]
    public void XmlTargetAppendsToAnExistingFileKeepingOneDocument()
    {
        string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
        var events = WriteSessions(dir, 2).Root.Elements("event").Select(e => e.Value);
        Assert.Equal(new[] { "call 0", "call 1" }, events);
    }

    [Fact]
    public void LevelNumberFollowsTheLoggingLevels()
    {
        ConfigurationItemFactory.Default.RegisterItemsFromAssembly(typeof(XmlTarget).Assembly);
        Layout layout = "${levelnumber}";
        string Render(LogLevel level) => layout.Render(new LogEventInfo(level, "t", "m"));
        Assert.Equal(new[] { "10", "10", "20", "30", "40", "50" },
            new[] { LogLevel.Trace, LogLevel.Debug, LogLevel.Info, LogLevel.Warn, LogLevel.Error, LogLevel.Fatal }.Select(Render));
    }
}
