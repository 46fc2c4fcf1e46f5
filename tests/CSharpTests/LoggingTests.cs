/*
 * Each test writes events through the shipped NLog.config and reads back the XML it produces.
 * WriteSessions edits that config to point the logs at a fresh folder, then runs a number of
 * sessions. In each session it builds a LogFactory from the edited text, logs one event carrying
 * four properties and shuts the factory down. The tests then check the rendered attributes,
 * appending across sessions, size-based archiving and the ${levelnumber} mapping.
 */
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

    /// <summary>
    /// Builds an Info event for logger "test" and copies each name/value pair into its Properties,
    /// where the config's renderers can read them.
    /// </summary>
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
            // Every target path under ${basedir}/logs is redirected into dir, so each test starts
            // with no Log.xml.
            string xml = File.ReadAllText(ConfigPath).Replace("${basedir}/logs", dir);
            var factory = new LogFactory(XmlLoggingConfiguration.CreateFromXmlString(xml));
            LogWith(factory, "call " + i, ("idpatient", "P1"), ("idpath", "7"), ("key1", "k1"), ("key2", "k2"));
            // Shutdown flushes and closes the targets before the next session opens the file or
            // the test loads it.
            factory.Shutdown();
        }
        return XDocument.Load(Path.Combine(dir, "Log.xml"));
    }

    [Fact]
    public void ShippedConfigWritesRendererValuesThroughTheXmlTarget()
    {
        string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
        // One session in a new folder gives exactly one event, so Single throws if the target
        // wrote more or none.
        var ev = WriteSessions(dir, 1).Root.Elements("event").Single();
        Assert.Equal("20", (string)ev.Attribute("level"));
        Assert.Equal("P1", (string)ev.Attribute("idpatient"));
        Assert.Equal("7", (string)ev.Attribute("idpath"));
        // No ipaddress value was supplied, and the test expects an empty attribute rather than a
        // missing one.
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
    public void XmlTargetArchivesAFullLogNamedWithoutDirectory()
    {
        // NLog puts a file named without directory in the base directory; the target looks for it in the current one.
        string dir = AppDomain.CurrentDomain.BaseDirectory, name = Guid.NewGuid() + ".xml", cwd = Environment.CurrentDirectory;
        // Making the current directory the base directory puts both lookups in the same place; the
        // finally block restores it so later tests are unaffected.
        Environment.CurrentDirectory = dir;
        try
        {
            // The file target gets a bare file name, and archiveAboveXmlSize="300" is inserted
            // before the footer attribute. The assertions expect this limit to move session 0 into
            // an archive before session 1 writes.
            string xml = File.ReadAllText(ConfigPath).Replace("${basedir}/logs/Log.xml", name).Replace("footer=", "archiveAboveXmlSize=\"300\" footer=");
            for (int i = 0; i < 2; i++)
            {
                var factory = new LogFactory(XmlLoggingConfiguration.CreateFromXmlString(xml));
                LogWith(factory, name + " " + i);
                factory.Shutdown();
            }
        }
        finally
        {
            Environment.CurrentDirectory = cwd;
        }
        string Events(string path) => string.Join(",", XDocument.Load(path).Root.Elements("event").Select(e => e.Value));
        // Archives share the "*_Log.xml" pattern, so the one from this run is found by its unique
        // name in the content.
        string archive = Directory.GetFiles(dir, "*_Log.xml").Single(f => File.ReadAllText(f).Contains(name));
        Assert.Equal(name + " 0", Events(archive));
        Assert.Equal(name + " 1", Events(Path.Combine(dir, name)));
        File.Delete(archive);
        File.Delete(Path.Combine(dir, name));
    }

    [Fact]
    public void LevelNumberFollowsTheLoggingLevels()
    {
        // Registering the assembly's items lets the string below be parsed with ${levelnumber},
        // because the implicit conversion to Layout parses it.
        ConfigurationItemFactory.Default.RegisterItemsFromAssembly(typeof(XmlTarget).Assembly);
        Layout layout = "${levelnumber}";
        string Render(LogLevel level) => layout.Render(new LogEventInfo(level, "t", "m"));
        // Trace and Debug both give 10, and each later level adds 10, up to 50 for Fatal.
        Assert.Equal(new[] { "10", "10", "20", "30", "40", "50" },
            new[] { LogLevel.Trace, LogLevel.Debug, LogLevel.Info, LogLevel.Warn, LogLevel.Error, LogLevel.Fatal }.Select(Render));
    }
}
