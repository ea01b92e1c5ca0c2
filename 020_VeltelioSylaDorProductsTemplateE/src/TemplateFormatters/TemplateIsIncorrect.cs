using System;

namespace Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters
{
	/// <summary>
	/// An exception to flag up the fact that the template were are parsing
	/// does not fit the formatting structure that was expected.
	/// </summary>
	internal class TemplateIsIncorrect : ApplicationException
	{
		/// <summary>
		/// Provides the usual constructor set, so callers can pass a message or wrap an inner
		/// exception.
		/// </summary>
		public TemplateIsIncorrect() : base() {}
		public TemplateIsIncorrect(string message) : base(message) {}
		public TemplateIsIncorrect(string message, Exception inner) : base(message, inner) {}
	}
}
