/*
 * A report variable's uid, name and default value, with getters only, tagged with which of its two
 * cells is meant.
 */
using System;
using mshtml;
using Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
    public class PIVariable
    {
        /// <summary>
        /// Value means the default-value cell, Title the name cell, and Undefinite neither;
        /// PIVarForm uses Undefinite for edit mode.
        /// </summary>
        public enum VariableCaptionType
        {
            Value,
            Title,
            Undefinite
        }
        VariableCaptionType m_type;
        string m_uid;
        string m_name;
        string m_default_value;
        public VariableCaptionType Type
        {
            get
            {
                return m_type;
            }
        }
        public string Uid
        {
            get
            {
                return m_uid;
            }
        }
        public string Name
        {
            get
            {
                return m_name;
            }
        }
        public string DefaultValue
        {
            get
            {
                return m_default_value;
            }
        }
        /// <summary>
        /// Returns a new instance with the same four fields.
        /// </summary>
        public PIVariable Copy()
        {
            return new PIVariable(m_uid, m_name, m_default_value, m_type);
        }
        public PIVariable(string uid, string name, string default_value, VariableCaptionType type)
        {
            m_type = type;
            m_uid = uid;
            m_name = name;
            m_default_value = default_value;
        }
    }
}
