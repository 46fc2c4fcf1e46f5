/*
 * Writes one named value into an NLog layout. Append gets the value from GetData and appends it,
 * with a "|name:" prefix when addXmlTags is set. It appends nothing when the value is empty or
 * GetData throws. Subclasses set name and addXmlTags in their constructors, and may override
 * GetData.
 */
using System;
using System.Text;
using NLog;
using NLog.LayoutRenderers;
using NLog.Config;
using System.Web;
namespace It.Cytatix.Logging
{
	abstract class CustomLayoutRenderer : LayoutRenderer
	{
	
		private int estimatedBufferSize = -1;

        internal string name = "";
        internal bool addXmlTags = false;
        internal int  estimatedDataBufferSize = 0;

        protected override void Append(StringBuilder builder, LogEventInfo logEvent)
        {
            try
            {
                string data = GetData(logEvent);
                if (!string.IsNullOrEmpty(data))
                {
                    // With name "idpath" and data "12", this writes "|idpath:12".
                    if (addXmlTags) builder.Append(string.Format("|{0}:", this.name));
                    builder.Append(data);
                }  
            }
            catch { }
        }

        protected virtual string GetData(LogEventInfo logEvent)
        {
            string retValue = "";
            // A log event property wins over a session entry of the same name; with neither, the
            // result is empty.
            if (logEvent.Properties.ContainsKey(name))
                retValue = logEvent.Properties[name].ToString();
            else if (System.Web.HttpContext.Current != null &&
                    System.Web.HttpContext.Current.Session != null &&
                    System.Web.HttpContext.Current.Session[name] != null)
                retValue = System.Web.HttpContext.Current.Session[name].ToString();  
            return retValue;
        }
	}
}
