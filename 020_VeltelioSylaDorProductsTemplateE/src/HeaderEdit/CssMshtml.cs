/*
 * Reads style sheet files and inline element styles from an MSHTML document to work out the CSS
 * that applies to an element. parse_classes finds up to two sheet files relative to the template's
 * base path and feeds their text to CssStyles in order. get_full_style walks an element and its
 * ancestors, merging each inline style and class style into one CssStyle. GetStyleAttr reads one
 * attribute from that merged style, falling back to the HTML attribute and then to the enclosing
 * table. find_styles counts how often each class name and inline style text occurs below a report
 * area.
 */
using mshtml;
using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit;

//====================================================================================================
namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit
{
    public class CssMshtml
    {
        /// <summary>
        /// DOM nodeType values for element and text nodes.
        /// </summary>
        public const int m_element_node_c = 1;
        public const int m_text_node_c = 3;

        private static ArrayList temp_get_css_paths(TemplateManager a_manager)
        {
            ArrayList paths = new ArrayList();
            // The first candidate is HTMLScripting\StylesDefault.css two directories above the
            // base path, so base C:\x\y\z gives C:\x\HTMLScripting\StylesDefault.css.
            string probable_pi_path = get_combined_path(a_manager.Info.base_path, @"HTMLScripting\StylesDefault.css", 2);

            if( !File.Exists(probable_pi_path))
            {
                // The second candidate is three levels up under Report. get_combined_path returns
                // null when the base is too shallow, and File.Exists then returns false, so
                // nothing is added.
                probable_pi_path = get_combined_path(a_manager.Info.base_path, @"Report\HTMLScripting\StylesDefault.css", 3);
            }

            if (File.Exists(probable_pi_path))
            {
                paths.Add(probable_pi_path);
            }

            //Obsololete version:
            string probable_path = Path.Combine( a_manager.Info.base_path,
                @"Styles.css");

            // Styles.css in the base path itself is added after the default sheet, so
            // parse_classes feeds it to CssStyles second.
            if (File.Exists(probable_path))
            {
                paths.Add(probable_path);
            }
            return paths;
        }
        //-----------------------------------------------
        //-----------------------------------------------
        private static string get_combined_path(string basepath, string filepath, int n)
        {
            string fullbasepath = Path.GetFullPath(basepath);
            // Counts the separators in the full path, and fewer than n means there are not n
            // parents to climb. For example, C:\x\y\z has three separators, which is enough for n
            // of 2 or 3.
            if( fullbasepath.Split(Path.DirectorySeparatorChar).Length - 1 < n ) return null;

            //pi has to be placed n directories up.
            string path_to_pi_dir = get_parent_directory( fullbasepath, n);

            return Path.Combine(path_to_pi_dir, filepath);
        }
        //------
        private static string get_parent_directory(string path, int n)
        {
            // Each pass replaces path with its parent, so n passes climb n levels. The null check
            // stops the loop if the root is passed first.
            for (int i = 0; i < n; i++, path = Path.GetDirectoryName(path))
            { 
                if( path == null ) break; // That has gone too far.
            }
            return path;
        }
        //-----------------------------------------------
        //-----------------------------------------------
        internal static void parse_classes(TemplateManager a_manager, CssStyles a_styles)
        {
            ArrayList css_file_paths = temp_get_css_paths(a_manager);

            foreach (string path in css_file_paths)
            {
                StreamReader sr = new StreamReader(path);
                string styles = sr.ReadToEnd();

                a_styles.parse_styles(styles);

                sr.Close();
            }
        }
        //-----------------------------------------------
        //-----------------------------------------------
        public static string get_style(IHTMLDOMNode a_node)
        {
            if (a_node == null) return "";

            IHTMLStyle style = null;

            try
            {
                // The cast fails for nodes that are not elements, such as text nodes, and the
                // empty catch turns that into the empty-string result below.
                style = ((IHTMLElement)a_node).style;
            }
            catch { }

            if (style == null || style.cssText == null) return "";

            return style.cssText;
        }
        //--------------
        public static string GetStyleAttrLocal(IHTMLElement element, string htmlName, string cssName, CssStyles styles)
        {
            string v = null;
            // Looks up the CSS property in the merged style of the element and its ancestors. The
            // HTML attribute name is used only when that value is absent.
            if (element != null) { v = get_full_style(element, styles)[cssName]; }

            return v == null ? Utils.GetStrAttr(element, htmlName) : v;
        }
        //--------------
        public static string GetStyleAttr(IHTMLElement element, CssStatement.AttrPair id, CssStyles styles)
        {
            // Only Align and Valign have rows in the name table; Length is the row count, not a
            // valid id here.
            string htmlName = CssStatement.Attr(id, CssStatement.AttrLangs.Html);
            string cssName = CssStatement.Attr(id, CssStatement.AttrLangs.Css);

            string val = GetStyleAttrLocal(element, htmlName, cssName, styles);
            
            // If neither the element's styles nor its attribute give a value, the same lookup runs
            // on the enclosing table element.
            return val == null ? GetStyleAttrLocal(ReportObject.GetTableParent(element), htmlName, cssName, styles) : val;
        }
        //-----------------------------------------------
        public static CssStyle get_full_style(IHTMLElement a_element, CssStyles a_styles)
        {
            IHTMLElement current_element = a_element;
            CssStyle result = new CssStyle();
            CssStyle temp = new CssStyle();



            // Climbs from the element to the root. At each level the inline style is merged before
            // the class style, and nearer elements are merged before farther ones, with
            // concatenate_with deciding which value wins on a clash.
            while (current_element != null)
            {
                string element_style = get_style((IHTMLDOMNode)current_element);

                if ("" != element_style)
                {
                    temp.set_style_desc(element_style);
                    result.concatenate_with(temp);
                }
                
                CssStyle _class_style = a_styles.class_desc(current_element.className);
                if (_class_style != null)
                {
                    result.concatenate_with(_class_style);
                }
                current_element = current_element.parentElement;
            }
            return result;
        }
        //-----------------------------------------------
        #region test_street

        private static void find_styles_recursive(IHTMLDOMNode a_node,
            Hashtable a_styles, Hashtable a_classes)
        {
            // Text nodes have no children to visit, so the recursion stops there.
            if (m_text_node_c == a_node.nodeType)
            {
                return;
            }

            foreach (IHTMLDOMNode child in (IHTMLDOMChildrenCollection)a_node.childNodes)
            {
                string klass = child is IHTMLElement ? ((IHTMLElement)child).className : null;
                string style = get_style(child);

                // Each distinct class name and each distinct inline cssText string gets a counter
                // that starts at 1 and rises on repeats. Empty values are not counted.
                if (klass != null && "" != klass)
                {
                    if (a_classes.ContainsKey(klass))
                    {
                        a_classes[klass] = (int)a_classes[klass] + 1;
                    }
                    else
                    {
                        a_classes.Add(klass, 1);
                    }
                }

                if ("" != style)
                {
                    if (a_styles.ContainsKey(style))
                    {
                        a_styles[style] = (int)a_styles[style] + 1;
                    }
                    else
                    {
                        a_styles.Add(style, 1);
                    }
                }

                find_styles_recursive(child, a_styles, a_classes);
            }
        }

        public static void find_styles(out Hashtable a_styles, out Hashtable a_classes, ReportObject a_report_obj, string a_active_area_name)
        {
            a_styles = new Hashtable();
            a_classes = new Hashtable();

            // Only descendants of the area element are counted, not the area element itself.
            find_styles_recursive((IHTMLDOMNode)a_report_obj.ReportItem(a_active_area_name), a_styles, a_classes);
        }
        #endregion
    }
}
