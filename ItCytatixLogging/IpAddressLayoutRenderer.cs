/*
 * Registers the "ipaddress" and "ipaddressxml" renderers, which print the client address of the
 * current HTTP request rather than a property or session value.
 */
using NLog;
using NLog.LayoutRenderers;
using NLog.Config;
using System.Web;

namespace It.Cytatix.Logging
{
    [LayoutRenderer("ipaddress")]
    class IpAddressLayoutRenderer : CustomLayoutRenderer
    {
        public IpAddressLayoutRenderer()
        {
            this.estimatedDataBufferSize = 12;
            this.addXmlTags = false;
            this.name = "ipaddress";
        }

        /// <summary>
        /// Ignores event properties and the session. With no current request or no address it
        /// returns empty, so Append writes nothing, not even the prefix.
        /// </summary>
        protected override string GetData(LogEventInfo logEvent)
        {
            if (HttpContext.Current != null &&
                HttpContext.Current.Request != null &&
                HttpContext.Current.Request.UserHostAddress != null)
                return HttpContext.Current.Request.UserHostAddress;
            return "";
        }
    }

    [LayoutRenderer("ipaddressxml")]
    class IpAddressXmlLayoutRenderer : IpAddressLayoutRenderer
    {
        public  IpAddressXmlLayoutRenderer()
        {
            this.addXmlTags = true;
        }
    }
}
