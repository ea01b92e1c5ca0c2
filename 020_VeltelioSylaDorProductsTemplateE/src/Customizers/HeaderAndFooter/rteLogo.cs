using System;
using System.IO;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.Drawing.Design;
using MSXML2;
using Veltelio.SylaDor.Products.TemplateEditor.TemplateFormatters;
using ReportBrowser;

namespace Veltelio.SylaDor.Products.TemplateEditor.Customizers.HeaderAndFooter
{
    /// <summary>
    /// UI element customization object for the HTMLBox logo element.
    /// </summary>
    internal class rteLogo : ElementCustomizer, IElementCustomizer
    {
        /// <summary>
        /// ID of the logo image element in the Header and Footer section of report_html.
        /// </summary>
        public const string c_logo_id = "idCompanyLogoIMG";

        /// <summary>
        /// Formatter
        /// </summary>
        protected Logo m_formatter;

        /// <summary>
        /// Customization properties of the logo element.
        /// </summary>
        private rteCustomizationPropertiesLogo m_properties;

        /// <summary>
        /// ID of the program semantic section which specifies a preferred path for the logo.
        /// </summary>
        private const string c_config_id = "Logo";
        /// <summary>
        /// Attribute which specifies the relative/absolute path to the logo.
        /// </summary>
        private const string c_location_attr_name = "location";

        /// <summary>
        /// Constructor
        /// </summary>
        public rteLogo(ElementCustomizer a_parent):base(a_parent)
        {
            // Created here rather than in initialize so that m_properties and initialize can rely
            // on the formatter already existing.
            m_formatter = new Logo();
            m_properties = new rteCustomizationPropertiesLogo(this);
        }

        /// <summary>
        /// Retrieves the preferred path for the logo. This is a separate function so that this data
        /// per document class can be retrieved prior to creation of 3rd party automation engines.
        /// </summary>
        public static string ConfiguredLocation(TemplateManager manager)
        {
            // Static and needing only the manager, so the preferred location can be read before
            // any customizer instance or bridge exists.
            return manager.ConfiguredValue(c_config_id, c_location_attr_name);
        }

        #region IElementCustomizer Members
        /// <summary>
        /// Initializes the customizer and connects the logo formatter to the report.
        /// </summary>
        public override void initialize(IrbDHTMLBridge a_bridge,TemplateInfo a_info,Report a_report_formatter)
        {
            // The base must be initialized first because update_location reads
            // m_template_info.base_path.
            base.initialize(a_bridge, a_info);
            // hook up the formatter object into the report
            a_report_formatter.connect_formatter(m_formatter);

            // initialize ui object
            if (!string.IsNullOrEmpty(m_formatter.location))
            {
                m_properties.m_path = m_formatter.location;
                m_properties.m_path_type = Path.IsPathRooted(m_properties.m_path) ? rtePathType.rteABSOLUTE : rtePathType.rteRELATIVE;
            }
            update_location(false/*don't notify parent*/);
            // Copies the formatter's fit_width into the properties field directly, skipping the
            // FitWidth setter so the template is not marked modified.
            m_properties.m_fit_width_to_ceil = m_formatter.fit_width;
        }

        /// <summary>
        /// The logo has no UI of its own.
        /// </summary>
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
            get { return m_properties; }
        }

        public override IElementCustomizer customizer_factory(string element_type)
        {
            return null;
        }
        #endregion

        /// <summary>
        /// update the location of the logo image and alert listener if requested.
        /// </summary>
        protected void update_location (bool is_notify)
        {
            // A rooted path is treated as currently absolute and an unrooted one as relative. The
            // selected type decides whether the path is converted.
            if (Path.IsPathRooted(m_properties.m_path))
            {
                if (rtePathType.rteRELATIVE == m_properties.m_path_type)
                { // switching from ABSOLUTE to RELATIVE
                    string new_path;
                    if (find_relative_path(m_template_info.base_path, m_properties.m_path, out new_path))
                        m_properties.m_path = new_path;
                    else
                    {
                        // If no common prefix is found, the type reverts to absolute and the path
                        // stays unchanged, so type and path stay consistent.
                        MessageBox.Show(LS.Lc("Cannot set path as a relative path because it does not have common path with the base path of the current template."));
                        m_properties.m_path_type = rtePathType.rteABSOLUTE;
                    }
                }
            }
            else
            {
                if (rtePathType.rteABSOLUTE == m_properties.m_path_type)
                { // switching from RELATIVE to ABSOLUTE
                    // Resolves the relative path against the template's base path, for example
                    // base "c:\t" and "logo.png" give "c:\t\logo.png".
                    m_properties.m_path = Path.Combine(m_template_info.base_path, m_properties.m_path);
                }
            }
            //assign to formatter
            m_formatter.location = m_properties.m_path;
            // The formatter location is updated even when no notification is sent.
            if (is_notify)
            {
                on_properties_changed(EventArgs.Empty);
                m_is_modified = true;
            }
        }

        /// <summary>
        /// Write-only. Any assignment marks the template modified, even when the value is
        /// unchanged.
        /// </summary>
        protected bool FitWidth
        {
            set 
            {
                m_formatter.fit_width = value;
                m_is_modified = true;
            }
        }

        /// <summary>
        /// Matching is case-insensitive, and both inputs are normalized to the primary separator
        /// first. Returns false with an empty result when no common directory above the root is
        /// found.
        /// </summary>
        public static bool find_relative_path(string a_base,string a_path,out string a_relative_path)
        {
            string base_path = a_base.ToLower().Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar);
            string absolute_path = a_path.ToLower().Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar);

            // remove all not matching sub-dirs
            while (base_path.Length > Path.GetPathRoot(base_path).Length)
            {
                int index= -1;
                if (0 <= (index = absolute_path.IndexOf(base_path)))
                {
                    // Checks that the match ends exactly on a separator, so base "c:\ab" does not
                    // match path "c:\abc\x.png".
                    index += base_path.Length; // this is last '\' position
                    int next_slash = absolute_path.IndexOf(Path.DirectorySeparatorChar, index);
                    if (index == next_slash) // we're in sync so
                    {
                        string relative_dirs = "";
                        index = next_slash;
                        // Adds one parent step per separator in the original base after the
                        // matched prefix. For example, base "c:\a\b" and path "c:\a\x.png" match
                        // at "c:\a" and give one step up before "x.png".
                        while( 0 < (index = a_base.IndexOf(Path.DirectorySeparatorChar, index)))
                        {
                            relative_dirs += ".." + Path.DirectorySeparatorChar +Path.DirectorySeparatorChar;
                            index++; // this is needed because find next slash starts right in the index position.
                        }

                        // The remainder is taken from the original a_path, so its casing is
                        // preserved.
                        absolute_path = relative_dirs + a_path.Substring(next_slash + 1);
                        break;
                    }
                    else
                    { // only a partial dir name match.
                        base_path = Path.GetDirectoryName(base_path);
                    }
                }
                else
                { // no match so remove on segment off the end
                    base_path = Path.GetDirectoryName(base_path);
                }
            }

            // An unchanged path means the loop reached the root without a match.
            if (absolute_path == a_path.ToLower())
            {
                a_relative_path = "";
                return false;
            }

            a_relative_path = absolute_path;
            return true;
        }
        #region rteCustomizationPropertiesLogo nested class
        /// <summary>
        /// UI customization element in the returned customization_properties object.
        /// </summary>
        private class rteCustomizationPropertiesLogo : rteCustomizationProperties
        {
            /// <summary>
            /// String value 
            /// </summary>
            public string m_path = "";

            public rtePathType m_path_type;

            public bool m_fit_width_to_ceil;
            /// <summary>
            /// initialyze a custom editor class
            /// </summary>
            private class rteImageFileNameEditor : System.Windows.Forms.Design.FileNameEditor
            {
                /// <summary>
                /// The patterns are uppercase, and the Windows file dialog matches them
                /// case-insensitively.
                /// </summary>
                private static string m_image_filter = "Image Files(*.BMP;*.JPG;*.GIF;*.PNG)|*.BMP;*.JPG;*.GIF;*.PNG|All files (*.*)|*.*";
                protected override void InitializeDialog(System.Windows.Forms.OpenFileDialog dialog)
                {
                    dialog.Filter = m_image_filter;
                }
            }

            private class rtePathTypeConverter : StringConverter
            { 
                /// <summary>
                /// The order must match the rtePathType values, because the converters index this
                /// list by the enum value cast to int.
                /// </summary>
                private static TypeConverter.StandardValuesCollection possible_types = new TypeConverter.StandardValuesCollection(new string[]{"Absolute", "Relative"});

                public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
                {
                    return true;
                }

                public override bool GetStandardValuesExclusive(ITypeDescriptorContext context)
                {
                    return true;
                }

                public override TypeConverter.StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
                {
                    return possible_types;
                }

                public override bool CanConvertFrom(ITypeDescriptorContext context, Type t)
                {
                    if (typeof(string) == t)
                    {
                        return true;
                    }

                    // always allow the base to process first so the default can begin.
                    return base.CanConvertFrom(context, t);
                }
                /// <summary>
                /// necessary since we convert a string to the custom type rtePathType.
                /// </summary>
                public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo info, object value)
                {
                    if (value is string)
                    {
                        try
                        {
                            string path = (string)value;
                            // Only the exact display strings "Absolute" and "Relative" are
                            // accepted. Anything else throws ArgumentException.
                            if (path == (string)possible_types[(int)rtePathType.rteABSOLUTE])
                                return rtePathType.rteABSOLUTE;
                            else if (path == (string)possible_types[(int)rtePathType.rteRELATIVE])
                                return rtePathType.rteRELATIVE;
                        }
                        catch
                        { }

                        throw new System.ArgumentException("Can not convert '" + (string)value + "' to type rtePathType");

                    }

                    // base check will prevent perpetual infinite loop.
                    // too late to pass string to base since object type is not acceptable string.
                    return base.ConvertFrom(context, info, value);
                }

                public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
                {
                    if ((typeof(string) == destType) && (value is rtePathType))
                    {
                        rtePathType path_type = (rtePathType)value;
                        if (rtePathType.rteABSOLUTE == path_type)
                        {
                            return (string)possible_types[(int)rtePathType.rteABSOLUTE];
                        }
                        else if (rtePathType.rteRELATIVE == path_type)
                        {
                            return (string)possible_types[(int)rtePathType.rteRELATIVE];
                        }
                    }

                    // base check will prevent perpetual infinite loop.
                    // too late to convert object to string.
                    return base.ConvertTo(context, culture, value, destType);
                }
            }
            /// <summary>
            /// parent element
            /// </summary>
            private rteLogo m_parent;

            /// <summary>
            /// constructor
            /// </summary>
            public rteCustomizationPropertiesLogo(rteLogo parent)
            {
                m_parent = parent;
            }

            #region Public UI properrties of Logo
            /// <summary>
            /// path to the image
            /// </summary>
            [Category("Location")]
            [Editor(typeof(rteImageFileNameEditor), typeof(UITypeEditor))]
            public string Path
            {
                get { return m_path; }
                set 
                {
                    m_path = value;
                    // Setting the path immediately normalizes it against the current type and
                    // notifies listeners.
                    m_parent.update_location(true);
                }
            }
            /// <summary>
            /// Path type : Absolute or Relative
            /// </summary>
            [Category("Location")]
            [TypeConverterAttribute(typeof(rtePathTypeConverter))]
            public rtePathType Type
            {
                get { return m_path_type; }
                set 
                { 
                    m_path_type = value; 
                    // Changing the type converts the stored path, and a failed conversion may set
                    // the type back to absolute.
                    m_parent.update_location(true);
                }
            }

            /// <summary>
            /// Whether the logo width fits the cell.
            /// </summary>
            [Category("On Screen Position")]
            public bool FitWidth
            {
                get { return m_fit_width_to_ceil; }
                set 
                {
                    m_fit_width_to_ceil = value;
                    // Forwards the value to the formatter through the parent and marks the
                    // template modified.
                    m_parent.FitWidth = m_fit_width_to_ceil;
                }
            }
            #endregion
        }
        #endregion
        #region general enums
        /// <summary>
        /// The value order is relied on by rtePathTypeConverter's list indexing.
        /// </summary>
        private enum rtePathType
        {
            rteABSOLUTE,
            rteRELATIVE
        }
        #endregion
    }
}
