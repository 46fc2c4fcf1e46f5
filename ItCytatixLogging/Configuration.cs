namespace It.Cytatix.Logging
{
    /// <summary>
    /// Logging settings shared by the targets: the level of the technical file log
    /// (Off stops XmlTarget's archiving of the xml file).
    /// </summary>
    public static class Configuration
    {
        public static LoggingLevel FileTargetLoggingLevelTecnical { get; set; } = LoggingLevel.Trace;
    }
}
