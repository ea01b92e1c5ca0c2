/*
 * Root formatter that loads the report configuration XML, hands each connected formatter its
 * element, and saves the document with their edits. load must be called before connect_formatter
 * or save.
 */
using System;
using System.Collections;
using System.Xml;
using MSXML2;

namespace Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters
{
	internal class Report: Formatter
	{
		public void connect_formatter(Formatter a_formatter)
		{
			// Only one formatter is kept per id, and a second one with the same id is ignored.
			if(m_formatters.Contains(a_formatter.id)) return;
			
			bool is_connected = false;

			// Searches the whole document with the pir prefix, such as //pir:Logo, and takes the
			// first match. With no match the formatter stays unregistered.
			XmlNode node = m_xml.SelectSingleNode("//"+a_formatter.xml_ns_prefix+a_formatter.xml_node_name, m_nmm);

			if( node != null )
			{
				a_formatter.read_config(node);
				is_connected = true;
			}

			if( is_connected )
			{
				m_formatters.Add(a_formatter.id, a_formatter);
			}
		}

		public override FormatterID id
		{
			get
			{
				return FormatterID.Report;
			}
		}

		public override string xml_ns_prefix
		{
			get
			{
				return Namespaces.Report;
			}
		}

		public override string xml_node_name
		{
			get
			{
				return "Report";
			}
		}

		public void load(string a_filename)
		{
			m_xml = new XmlDocument();
			// Keeps whitespace nodes so the saved file keeps the loaded layout.
			m_xml.PreserveWhitespace = true;
			m_xml.Load(a_filename);
			m_nmm = new XmlNamespaceManager(m_xml.NameTable);
			m_nmm.AddNamespace("pir", "http://sylador.veltelio.com/HTMLReport/ReportConfig");
		}
		//---------------------------------------
		public Report()
		{
			m_formatters = new Hashtable();
		}
		public override void save(MSXML2.IXMLDOMNode a_config)
		{
		}
		public void save(string a_path)
		{
			// Formatters edit nodes of this same document, so their changes are written here.
			m_xml.Save(a_path);
		}
		//---------------------------------------
		private XmlDocument m_xml;
		private XmlNamespaceManager m_nmm;
		private Hashtable m_formatters;
	}
}
