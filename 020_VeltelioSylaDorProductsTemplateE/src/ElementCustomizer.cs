/*
 * Base class for report element customizers. It keeps the template info given to initialize and
 * exposes a read-only modified flag. It raises properties_changed through on_properties_changed
 * and forwards section hide and show requests to a parent customizer. Concrete customizers supply
 * the UI, the properties, a three-argument initialize and their own factory.
 */
using System;
using System.Windows.Forms;
using ReportBrowser;
using Veltelio.SylaDor.Products.TemplateEditor.Customizers.HeaderAndFooter;
using Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters;

namespace Veltelio.SylaDor.Products.TemplateEditor
{
    /// <summary>
    /// Base class for report element customizers.
    /// </summary>
    internal abstract class ElementCustomizer : IElementCustomizer
    {
        /// <summary>
        /// Raised only through on_properties_changed, with this customizer as the sender.
        /// </summary>
        public event EventHandler properties_changed;
        //--------------------------------------

        protected TemplateInfo m_template_info;
        /// <summary>
        /// Never set in this base class; is_modified only reads it.
        /// </summary>
        protected bool m_is_modified;
        //--------------------------------------

        protected ElementCustomizer m_parent;

        /// <summary>
        /// Any type other than HeaderAndFooter, including GeometricItem, yields null. The
        /// header-and-footer customizer is built with no parent.
        /// </summary>
        public static IElementCustomizer customizer_factory_base(string element_type)
        {
            IElementCustomizer customizer = null;

            //--------------------------------------

            switch (element_type)
            {
                case "HeaderAndFooter":
                    customizer = new rteHeaderFooter(null);
                    break;
                case "GeometricItem":
                    break;
            }

            return customizer;
        }

        // Templates creation related stuff
        //-------------------------------------
        public virtual void initialize(ReportBrowser.IrbDHTMLBridge a_bridge, TemplateInfo a_info)
        {
            m_template_info = a_info;
        }

        public abstract void initialize(ReportBrowser.IrbDHTMLBridge a_bridge, TemplateInfo a_info,
                                        Report a_report_formatter);

        public bool is_modified
        {
            get { return m_is_modified; }
        }

        public abstract bool has_ui { get; }
        public abstract UserControl ui { get; }
        public abstract object customization_properties { get; }

        /// <summary>
        /// The base hide and show pass the request up the parent chain, so they need m_parent set
        /// unless a derived class overrides them.
        /// </summary>
        public virtual void report_section_hide()
        {
            m_parent.report_section_hide();
        }

        public virtual void report_section_show()
        {
            m_parent.report_section_show();
        }

        /// <summary>
        /// Skips raising the event when nobody has subscribed, since the event field is then null.
        /// </summary>
        protected virtual void on_properties_changed(EventArgs e)
        {
            if (properties_changed != null)
            {
                properties_changed(this, e);
            }
        }


        protected ElementCustomizer(ElementCustomizer a_parent)
        {
            m_parent = a_parent;
        }

        /// <summary>
        /// Because it is private, derived classes declared elsewhere cannot skip the parent
        /// argument.
        /// </summary>
        private ElementCustomizer()
        {
        }


        public abstract IElementCustomizer customizer_factory(string element_type);
    }
}
