/*
 * Holds CSS declarations as a map from lowercased property name to value, and groups them by
 * selector. CssStyle stores keys through its indexer, parses "name: value; ..." text into entries
 * and renders them back through style. CssStyles keeps one CssStyle per selector and fills them
 * from a stylesheet string by cutting out "selector { body }" blocks and passing each body to
 * apply_style_desc. Malformed input in either parser raises ReportHeaderFormatException.
 */
using System;
using System.Collections;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit
{
    public class CssStyle : Hashtable
    {
        public string style
        {
            get
            {
                // Joins entries as "key: value" separated by "; ", so {color: red, width: 5px}
                // gives "color: red; width: 5px" or the reverse, because the order follows
                // Hashtable enumeration. An empty table gives "".
                string res = "";
                
                foreach (DictionaryEntry kw in this)
                {
                    if(res != "")
                    {
                        res += "; ";
                    }
                    
                    res = res + kw.Key.ToString() + ": " + kw.Value.ToString();
                }
                
                return res;
            }
        }

        /// <summary>
        /// Hides the Hashtable indexer and turns keys into lowercased strings on both get and set,
        /// so "Color" and "color" reach the same entry. A missing key reads as null, and assigning
        /// null stores "".
        /// </summary>
        public string this[object a_key]
        {
            get
            {
                if(Contains(a_key.ToString().ToLower()))
                {
                    return (string)base[a_key.ToString().ToLower()];
                }
                
                return null;
            }
            set
            {
                if(value == null)
                {
                    value = "";
                }
                
                a_key = a_key.ToString().ToLower();
                
                if(Contains(a_key))
                {
                    base[a_key] = value;
                }
                else
                {
                    Add(a_key, value);
                }
            }
        }
        
        /// <summary>
        /// Removes the entry whose key equals the name exactly as passed. A name that is not
        /// present is ignored.
        /// </summary>
        public void              remove_attr(string a_attr_name)
        {
            if(Contains(a_attr_name))
            {
                Remove(a_attr_name);
            }
        }
        
        /// <summary>
        /// Merges declarations into the existing entries without clearing them, and a later
        /// duplicate overwrites an earlier one. For example, "Color: red;; width" sets color to
        /// "red" and width to "", while a part with two colons, such as "a: b: c", throws.
        /// </summary>
        public void              apply_style_desc(string a_style_desc)
        {
            if(a_style_desc == null)
            {
                return;
            }
            
            char[] value_spliter = new char[] {':'};
            char[] attr_spliters = new char[] {';'};
            
            string[] attrs = a_style_desc.Split(attr_spliters);
            
            foreach(string attr in attrs)
            {
                string trimmed_attr = attr.Trim();
                
                if(trimmed_attr != "")
                {
                    string[] the_pair = trimmed_attr.Split(value_spliter);
                    
                    // A part with no colon is a name without a value, and its value is kept as "".
                    string the_value = "";
                    
                    if(the_pair.Length == 2)
                    {
                        the_value = the_pair[1].Trim();
                    }
                    else if(the_pair.Length != 1)
                    {
                        throw new ReportHeaderFormatException(
                                        "Can't parse CSS styles");
                    }
                    
                    // The indexer lowercases the key, but the value keeps its case.
                    string the_key = the_pair[0].Trim();
                    
                    this[the_key] = the_value;
                }
            }
        }
        
        /// <summary>
        /// Adds only the properties missing here, so values already present win over a_src.
        /// </summary>
        public void              concatenate_with(CssStyle a_src)
        {
            concatenate_or_merge(a_src, false);
        }
        
        public static char[] css_attr_spliter
        {
            get
            {
                return m_css_attr_spliter;
            }
        }
        
        /// <summary>
        /// Replaces all entries with those parsed from a_style_desc. Null leaves the table empty.
        /// </summary>
        public void              set_style_desc(string a_style_desc)
        {
            Clear();
            apply_style_desc(a_style_desc);
        }
        
        /// <summary>
        /// Copies a_src entries into this table, and overwrites existing keys only when a_overwrite
        /// is true. New keys go in through Add, so they are stored exactly as they appear in a_src.
        /// A null a_src does nothing.
        /// </summary>
        private void             concatenate_or_merge(CssStyle a_src, 
                                                      bool a_overwrite)
        {
            if(a_src != null)
            {
                foreach(DictionaryEntry src_pair in a_src)
                {
                    if(!Contains(src_pair.Key))
                    {
                        Add(src_pair.Key, src_pair.Value);
                    }
                    else if(a_overwrite)
                    {
                        this[src_pair.Key] = src_pair.Value.ToString();
                    }
                }
            }
        }

        private static char[] m_css_attr_spliter = new char[] {','};
    }
    
    public class CssStyles
    {
        /// <summary>
        /// Looks up a class selector by prefixing a dot, so "title" maps to ".title".
        /// </summary>
        public CssStyle   class_desc(string a_entity_name)
        {
            if(a_entity_name == null)
            {
                return null;
            }
            
            return entity_desc("." + a_entity_name);
        }
        
        /// <summary>
        /// Returns the style for an exact, case-sensitive selector name, and creates and stores an
        /// empty one on first request. Every lookup therefore leaves an entry behind, and later
        /// changes to the returned object are kept.
        /// </summary>
        public CssStyle   entity_desc(string a_entity_name)
        {
            if(a_entity_name == null)
            {
                return null;
            }
            
            CssStyle   entity;
            
            if(styles.Contains(a_entity_name))
            {
                entity = (CssStyle)styles[a_entity_name];
            }
            else
            {
                entity = new CssStyle();
                
                styles.Add(a_entity_name, entity);
            }
            
            return entity;
        }
        
        /// <summary>
        /// Scans for "{...}" blocks. The trimmed text before each "{" is the selector, and the text
        /// up to the next "}" is applied as its declarations. For example, "h1 { color: red }
        /// .x{a:b}" gives h1 {color: red} from the braces at 3 and 16, then resumes at 17 and gives
        /// .x {a: b}. Trailing text with no "{" is stepped over and ignored. An empty selector or a
        /// missing "}" throws.
        /// </summary>
        public void parse_styles(string a_styles_str)
        {
            if(a_styles_str == null)
            {
                return;
            }
            
            int block_start_pos = -1;
            int block_delim_pos;
            
            do
            {
                // Steps past the previous "}", or moves from -1 to 0 on the first pass.
                block_start_pos++;
                
                block_delim_pos =
                    a_styles_str.IndexOf("{", block_start_pos);
                
                if(block_delim_pos != -1)
                {
                    string entity_name = a_styles_str.Substring(
                                            block_start_pos, 
                                            block_delim_pos - 
                                            block_start_pos).Trim();
                    
                    block_start_pos =
                        a_styles_str.IndexOf(
                                    "}", 
                                    block_delim_pos);
                    
                    if(entity_name != "" && block_start_pos != -1)
                    {
                        entity_desc(entity_name).apply_style_desc(
                            a_styles_str.Substring(
                                        block_delim_pos + 1, 
                                        block_start_pos - block_delim_pos - 1));
                    }
                    else
                    {
                        throw new ReportHeaderFormatException(
                                        "Can't parse CSS styles");
                    }
                }
            }
            while(block_delim_pos != 0 && block_start_pos < a_styles_str.Length);
        }

        /// <summary>
        /// Maps each selector name to its CssStyle and is filled only by entity_desc.
        /// </summary>
        Hashtable styles = new Hashtable();
    }
}
