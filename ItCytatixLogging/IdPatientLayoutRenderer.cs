/*
 * Registers the "idpatient" and "idpatientxml" renderers, which print the "idpatient" event
 * property or session value; the xml form adds the "|idpatient:" prefix.
 */
using NLog;
using NLog.LayoutRenderers;
using NLog.Config;


namespace It.Cytatix.Logging
{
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
    class IdPatientXmlLayoutRenderer : IdPatientLayoutRenderer
    {
        public IdPatientXmlLayoutRenderer()
        {
            // The base constructor has already set name to "idpatient", so only the prefix flag
            // changes.
            this.addXmlTags = true;
        }
    }
}
