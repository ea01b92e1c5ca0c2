/*
 * Declares formatter identifiers and the contract for formatters that save their settings into an
 * XML DOM node.
 */
using ReportBrowser;
using MSXML2;

namespace Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters
{
    internal enum FormatterID 
    {
        Report, 
        Header,
        Logo
    }
    #region
    public interface IFormatter
    {
        void save(IXMLDOMNode a_node);
        bool is_ready { get; }
    }
    #endregion
}
