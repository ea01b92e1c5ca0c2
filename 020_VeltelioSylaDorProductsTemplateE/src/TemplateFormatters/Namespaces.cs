/*
 * Element prefix for report configuration nodes, matching the pir namespace that Report.load
 * registers.
 */
using MSXML2;

namespace Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters
{
	internal class Namespaces
	{
		public static string Report = "pir:";
	}
}
