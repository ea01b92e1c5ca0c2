/*
 * Base for report configuration formatters that read and write attributes on an XML node handed
 * over by read_config. Subclasses supply the id and the prefixed element name used to find that
 * node.
 */
using System.Collections;
using System.Xml;


namespace Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters
{
	internal abstract class Formatter: IFormatter
	{
		public void read_config(XmlNode a_node)
		{
			// Attribute accessors in subclasses work on this node, so read_config must be called
			// first.
			m_config = a_node;
		}

		public abstract FormatterID id{get;}
		public abstract string xml_ns_prefix{get;}
		public abstract string xml_node_name{get;}
		public abstract void save(MSXML2.IXMLDOMNode a_config);

		public bool is_ready
		{
			get
			{
				return m_is_ready;
			}
		}

		protected string get_attribute_value(XmlNode a_node, string a_attribute_name)
		{
			XmlAttribute attr = a_node.Attributes[a_attribute_name];
			if( attr != null ) return attr.Value;
			// A missing attribute reads as empty, the same as an empty value.
			return string.Empty;
		}

		protected void set_attribute_value(XmlNode a_node, string a_attribute_name, string a_value)
		{
			XmlAttribute attr = a_node.Attributes[a_attribute_name];
			if( attr == null )
			{
				// Creates the attribute through the node's own document so that it can be appended
				// there.
				attr = a_node.OwnerDocument.CreateAttribute(a_attribute_name);
				a_node.Attributes.Append(attr);
			}
			attr.Value = a_value;
		}
		//-------------------------------------------------
		protected Formatter()
		{
			m_properties = new Hashtable();
		}
		//-------------------------------------------------
		protected Hashtable m_properties;
		protected XmlNode m_config;
		protected bool m_is_ready = false;

	}
}
