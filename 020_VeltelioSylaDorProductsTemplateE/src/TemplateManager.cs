/*
 * Wraps a report-browser bridge and template info. The editor uses it to build a report object
 * over the bridge's document, resolve file paths, save templates and read configuration
 * attributes, each by delegating to the bridge.
 */
using System;
using System.Runtime.InteropServices;

namespace Veltelio.SylaDor.Products.TemplateEditor
{
	/// <summary>
	/// Summary description for TemplateManager.
	/// </summary>
	[ComVisible(false)]
	internal  class TemplateManager
	{

		TemplateInfo m_info;
        ReportBrowser.IrbDHTMLBridge m_bridge;

		public TemplateManager(ReportBrowser.IrbDHTMLBridge bridge, TemplateInfo a_info)
		{
			m_info   = a_info;
            m_bridge = bridge;
		}

		public int AddLayoutFile(string layoutTemplateFile)
		{
			return 0;
		}

		public void AssignTemplate(int cookieID, string templateID, string reportItemType)
		{
		}

        /// <summary>
        /// Each call builds a new ReportObject over the bridge's current document, cast to
        /// IHTMLDocument2.
        /// </summary>
        public ReportObject CreateReportObject()
        {
            return new ReportObject((mshtml.IHTMLDocument2) m_bridge.ReportDocument);
        }

        public TemplateInfo Info
        {
            get { return m_info; }
        }

		public string LocateFile(string a_filename_relative)
		{
            return m_bridge.tm_locate_file(a_filename_relative);
		}

		/// <summary>
		/// Returns false with the exception message when the bridge throws; on success errorMessage
		/// stays empty.
		/// </summary>
		public bool SaveTemplate(string name, string htmlText, out string errorMessage)
		{
            //--------------------------------------
            // Init output arguments
            //--------------------------------------
            errorMessage = "";

			try
			{
                m_bridge.tm_saveTemplate(name, htmlText, null);
                return true;
			}
			catch(System.Exception e)
			{
                errorMessage = e.Message;
                return false;
			}	            
        }

        /// <summary>
        /// Returns an empty string when the configuration node or the attribute is missing, so a
        /// missing value reads the same as an empty one.
        /// </summary>
        public string ConfiguredValue(string key, string attribute)
        {
            MSXML2.IXMLDOMNode node = 
                m_bridge.tm_getConfig(key, null) as MSXML2.IXMLDOMNode;

            if (node == null)
            {
                return "";
            }

            MSXML2.IXMLDOMNode item_attr = node.attributes.getNamedItem(attribute);
            if (item_attr == null)
            {
                return "";
            }

            return item_attr.text;
        }
	}
}
