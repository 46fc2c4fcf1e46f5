using NLog;
using NLog.LayoutRenderers;
using NLog.Config;


namespace It.Cytatix.Logging
{
    [NotSupportedRuntime(Framework = NLog.Config.RuntimeFramework.DotNetCompactFramework)]
    [LayoutRenderer("idpatient")]
    class IdPatientLayoutRenderer : CustomLayoutRenderer 
	{
        public IdPatientLayoutRenderer()
        {
            this.addXmlTags = false;
            this.estimatedDataBufferSize = 5;
            this.name = "idpatient";
        }
    }

    [LayoutRenderer("idpatientxml")]
    [NotSupportedRuntime(Framework = NLog.Config.RuntimeFramework.DotNetCompactFramework)]
    class IdPatientXmlLayoutRenderer : IdPatientLayoutRenderer
    {
        public IdPatientXmlLayoutRenderer()
        {
            this.addXmlTags = true;
        }
    }
}
