/*
 * Describes a report parameter type as an unchanging description, ID and display name, read from
 * an XML resource embedded in the assembly. get_param_types parses that resource into a new array
 * on every call. param_by_id searches one copy, which is loaded into a static field when the type
 * is first used.
 */
using System;
using System.Collections;

using System.Xml;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit
{
    public class ParamType
    {
        public ParamType(string a_desc,
                         string a_id,
                         string a_name)
        {
            m_desc = a_desc;
            m_id   = a_id;
            m_name = a_name;
        }

        public string desc
        {
            get
            {
                return m_desc;
            }
        }

        public string id
        {
            get
            {
                return m_id;
            }
        }
        
        public string name
        {
            get
            {
                return m_name;
            }
        }
        
        public static ParamType[] get_param_types()
        {
            ArrayList     param_array  = new ArrayList();
            XmlDocument   xml_params   = 
                                     new XmlDocument();
            
            xml_params.Load(Utils.stream_from_resources(
                                 "Veltelio.SylaDor.Products.TemplateEditor.source.res.debug.ParamTypes.xml"));
                    
            // Each child of the root element becomes one entry, in document order. A child lacking
            // Description, ID or DisplayName gives a null attribute, and the call throws.
            foreach(XmlNode type_item in xml_params.DocumentElement)
            {              
                param_array.Add(new ParamType(
                                type_item.Attributes["Description"].InnerText, 
                                type_item.Attributes["ID"].InnerText, 
                                type_item.Attributes["DisplayName"].InnerText));
            }

            ParamType[] res = new ParamType[param_array.Count];
            
            param_array.CopyTo(res);
            
            return res;
        }
        
        public static ParamType param_by_id(string id)
        {
            foreach(ParamType the_param in m_param_types)
            {
                // Matches exactly and case-sensitively, and returns null when no type has that ID.
                if(the_param.id == id)
                {
                    return the_param;
                }
            }
            
            return null;
        }
        
        /// <summary>
        /// Anything that formats the object as text shows its display name.
        /// </summary>
        public override string ToString()
        {
            return m_name;
        }
        
        private string m_desc;
        private string m_id;
        private string m_name;
        
        private static ParamType[] m_param_types = get_param_types();
    }
}
