/*
 * Type converter for boolean properties edited as text, which parses loosely and writes lowercase
 * true or false.
 */
using System;
using System.ComponentModel;
using System.Globalization;


namespace Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters
{
	internal class BooleanConverterEx: BooleanConverter
	{
		public override bool CanConvertFrom(ITypeDescriptorContext context, Type t)
		{
			if( typeof(string) == t ) return true;
			return base.CanConvertFrom(context, t);
		}

		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo info, object value)
		{
			if( value is string )
			{
				try
				{
					string s = (string)value;
					s = s.ToLower(info);
					// Only empty, 0 and false in any case give false, and any other text, such as
					// no, gives true.
					return ( s == "" || s == "0" || s == "false") ? false: true;
				}
				catch
				{}

				// Reached only if lowercasing threw, since every string otherwise returns above.
				throw new System.ArgumentException("Can not convert '" + (string)value + "' to type rtePathType");
			}
			return base.ConvertFrom (context, info, value);
		}
		
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
		{
			if(typeof(string) == destType && value is bool )
			{
				// Writes lowercase to match what BooleanConverterSimple stores.
				return ( (bool)value ) ? "true" : "false";
			}
			return base.ConvertTo (context, culture, value, destType);
		}
	}
}
