/*
 * Registers the "key" and "keyxml" renderers, which print the event property or session value
 * named "key" followed by Index.
 */
using System;
using NLog;
using NLog.LayoutRenderers;
using NLog.Config;

namespace It.Cytatix.Logging
{
	[LayoutRenderer("key")]
    class KeyLayoutRenderer: CustomLayoutRenderer 
	{

        private int _index;

        public KeyLayoutRenderer()
        {
            this.estimatedDataBufferSize = 32;
            this.addXmlTags = false;
            // Index is still 0 here, so the name starts as "key0".
            this.name = string.Format("key{0}", this.Index);
        }

        public int Index
        {
            get
            {
                return _index;
            }
            set
            {
                _index = value;
                // Keeps name in step with Index: setting Index to 3 makes GetData look up "key3".
                this.name = string.Format("key{0}", this._index.ToString());
        }
        }
    }

    [LayoutRenderer("keyxml")]
    class KeyXmlLayoutRenderer : KeyLayoutRenderer
    {
        public KeyXmlLayoutRenderer()
        {
            this.addXmlTags = true;
        }
    }

}
