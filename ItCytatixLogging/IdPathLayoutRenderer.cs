/*
 * Registers the "idpath" and "idpathxml" renderers, which print the "idpath" event property or
 * session value; the xml form adds the "|idpath:" prefix.
 */
using NLog;
using NLog.LayoutRenderers;
using NLog.Config;


namespace It.Cytatix.Logging
{
    [LayoutRenderer("idpath")]
    class IdPathLayoutRenderer : CustomLayoutRenderer
    {
        public IdPathLayoutRenderer()
        {
            this.name = "idpath";
            this.addXmlTags = false;
            this.estimatedDataBufferSize = 5;
        }
    }


    [LayoutRenderer("idpathxml")]
    class IdPathXmlLayoutRenderer: IdPathLayoutRenderer
    {
        public IdPathXmlLayoutRenderer()
        {
            // The base constructor runs first and sets the name, so only the prefix flag changes
            // here.
            this.addXmlTags = true;
        }
    }
}
