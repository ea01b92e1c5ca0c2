/*
 * Resolves a path given to the editor into a template folder: an existing file maps to its
 * containing directory, otherwise the path is kept with one trailing separator removed. The
 * folder's last name is the template name and also names its .pxm config file. The support check
 * needs the static m_supported_base set first, as main's initialize does.
 */
using System;
using System.IO;


namespace Veltelio.SylaDor.Products.TemplateEditor
{
    class TemplateInfo
    {
        static public bool m_is_debug = false;

        static string[] m_supported_templates = { "Veltelio2003", "WebLike" };
        static public string m_supported_base;

        string m_specified_template_path;
        public string specified_template_path { get { return m_specified_template_path; } }
        protected string m_path;

        public TemplateInfo(string a_path)
        {
            m_specified_template_path = a_path;

            FileInfo ifo = new FileInfo(a_path);
            if (ifo.Exists)
            {
                m_path = ifo.DirectoryName;
                return;
            }

            // For example "C:\t\WebLike\" becomes "C:\t\WebLike", so template_name yields
            // "WebLike" instead of an empty name.
            if (a_path.LastIndexOf(Path.DirectorySeparatorChar) == a_path.Length - 1)
                a_path = a_path.Substring(0, a_path.Length - 1);
            m_path = a_path;
        }
        public string base_path { get { return m_path; } }
        public string ie_base_path { get { return "file:///" + m_path.Replace("\\", "/") + "/"; } }
        public string config_file { get { return Path.Combine(m_path, this.template_name + ".pxm"); } }

        public bool is_supported_by_veltelio()
        {
            check_valid();

            // This is an exact, case-sensitive string match, so separators and casing must agree
            // with m_supported_base.
            if (m_supported_base != Path.GetDirectoryName(m_path))
                return false;

            foreach (string t in m_supported_templates)
                if (t == this.template_name)
                    return true;

            return false;
        }

        public string template_name
        {
            get
            {
                return Path.GetFileName(m_path);
            }
        }

        private void check_valid()
        {
        }

        private TemplateInfo() { }
    }
}
