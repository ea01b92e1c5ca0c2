/*
 * Raised by the CSS parsing in CssStyle and CssStyles when style text cannot be split into
 * selectors or declarations.
 */
using System;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit
{
    
    internal class ReportHeaderFormatException : System.Exception
    {
        /// <summary>
        /// The message is always the same, so the parse detail is kept only in reason.
        /// </summary>
        public ReportHeaderFormatException(string a_reason) : 
        base(@"Cant process given report header because it has invalid format.")
        {
            m_reason = a_reason;
        }
        
        public string reason
        {
            get
            {
                return m_reason;
            }
        }
        
        private string                 m_reason;
    }
}
