/*
 * Defines the contract that element customizers such as rteLogo implement, where initialize binds
 * a customizer to the HTML bridge, template info and report formatter.
 */
using ReportBrowser;
using System;
using System.Windows.Forms;
using Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters;

namespace Veltelio.SylaDor.Products.TemplateEditor
{

    internal interface IElementCustomizer
    {
        void initialize(IrbDHTMLBridge a_bridge, TemplateInfo a_info, Report a_report_formatter);
        bool is_modified {get;}
        bool has_ui {get;}
        UserControl ui {get;}
        event EventHandler properties_changed;
        object customization_properties {get;}
        /// <summary>
        /// Returns a child customizer for an element type; rteLogo has none and returns null.
        /// </summary>
        IElementCustomizer customizer_factory(string element_type);
        void report_section_hide();
        void report_section_show();
    }
}
