/*
 * Converts between booleans and attribute text by the same rules as BooleanConverterEx, reading
 * empty, 0 or false as false.
 */
using System;


namespace Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters
{
	internal class BooleanConverterSimple
	{
		public static bool ConvertFrom(string s)
		{
			s = s.ToLower();
			return (s == "" || s == "0" || s == "false") ? false: true;
		}

		public static string ConvertTo(bool b)
		{
			return (b) ? "true" : "false";
		}
	}
}
