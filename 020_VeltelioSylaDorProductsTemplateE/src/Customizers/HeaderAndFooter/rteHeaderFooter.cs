/*
 * An element customizer that offers no user interface, no customization properties and no child
 * customizers. customizer_factory returns null for every element type, "Logo" included, and the
 * section show and hide handlers do nothing. initialize hands the bridge and template info to the
 * base class and then reads the bridge's ReportCustomiserEngine.
 */
using System.Windows.Forms;
using System.Drawing.Text;

using Veltelio.SylaDor;
using ReportBrowser;
using Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters;
using System.Windows.Forms.Design;
using Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit;

namespace Veltelio.SylaDor.Products.TemplateEditor.Customizers.HeaderAndFooter
{
    class rteHeaderFooter : ElementCustomizer, IElementCustomizer
    {
        public rteHeaderFooter(ElementCustomizer a_parent)
            : base(a_parent)
        {
        }

        public override void initialize(IrbDHTMLBridge a_bridge, TemplateInfo a_info, Report a_report_formatter)
        {
            // The report formatter argument is not passed on; the base initialize receives only
            // the bridge and the template info.
            base.initialize(a_bridge, a_info);
            initialize_composer(a_bridge);
        }

        public override bool has_ui
        {
            get { return false; }
        }

        public override UserControl ui
        {
            get { return null; }
        }

        public override object customization_properties
        {
            get { return null; }
        }

        public override IElementCustomizer customizer_factory(string element_type)
        {
            if (element_type == "Logo")
            {
                return null;
            }
            else
            {
                return null;
            }
        }

        public override void report_section_hide()
        {
        }

        public override void report_section_show()
        {
        }

        void initialize_composer(IrbDHTMLBridge a_bridge)
        {
            object l_composer = a_bridge.ReportCustomiserEngine;
        }
    }
}
