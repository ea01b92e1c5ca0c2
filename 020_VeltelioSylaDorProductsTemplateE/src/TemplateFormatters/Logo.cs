/*
 * Formatter for the Logo element of the report configuration, exposing its location and fit-width
 * settings as attributes of that node.
 */
using System.ComponentModel;
using MSXML2;


namespace Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters
{
	internal class Logo: Formatter
	{
		public override FormatterID id
		{
			get
			{
				return FormatterID.Logo;
			}
		}

		private class Keys
		{
			/// <summary>
			/// Attribute names on the Logo element.
			/// </summary>
			public static string Location = "logo_location";
			public static string FitWidth = "fit_width";
		}
		
		public string location
		{
			get
			{
				return get_attribute_value(m_config, Keys.Location);
			}
			set
			{
				set_attribute_value(m_config, Keys.Location, value);
			}
		}

		/// <summary>
		/// The converter lets a property editor accept text. Stored values go through
		/// BooleanConverterSimple, so a missing attribute reads as false.
		/// </summary>
		[TypeConverter(typeof(BooleanConverterEx))]
		public bool fit_width
		{
			get
			{
				return BooleanConverterSimple.ConvertFrom(get_attribute_value(m_config, Keys.FitWidth));
			}
			set
			{
				string s = BooleanConverterSimple.ConvertTo(value);
				set_attribute_value(m_config, Keys.FitWidth, s);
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
				return "Logo";
			}
		}

		public override void save(MSXML2.IXMLDOMNode a_config)
		{
		}
	}
}
