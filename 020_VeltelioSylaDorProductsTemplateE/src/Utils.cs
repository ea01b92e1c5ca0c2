/*
 * Static helpers for the editor: writing HTML to a file and navigating an embedded browser to it,
 * showing an HTML string in a blank page, reading DOM and style attributes as strings, opening
 * embedded resources, and hiding the caret on Windows NT. The browser helpers pump Windows
 * messages with Application.DoEvents so navigation can progress on the calling thread.
 */
using System;
using System.Windows.Forms;
using System.IO;
using System.Web;
using System.Reflection;
using mshtml;
using AxSHDocVw;


namespace Veltelio.SylaDor.Products.TemplateEditor
{    
    internal class Utils
    {
        public const string m_blank_page_c = "about:blank";

        //You must use HideCaret to hide the caret. Do not try to 
	    //destroy the caret, as an application never owns a shared 
	    //caret, even if it creates it.
	    [System.Runtime.InteropServices.DllImport("user32", EntryPoint = "HideCaret")]
        private static extern bool HideCaretSystem(IntPtr hWnd) ;

        
        /// <summary>
        /// Names the file after a temporary file name with its extension swapped, so a temp name
        /// like tmp1A2B.tmp becomes path\tmp1A2B.html. The HTML is written, the browser navigates
        /// to it, and the full path is returned. A single DoEvents call does not wait for the page
        /// to finish loading.
        /// </summary>
        internal static string browser_load_html_from_template_dir(string path,
                                                                   AxSHDocVw.AxWebBrowser a_browser, 
                                                                   string a_html)
        {
            string file = path + "\\" + Path.GetFileNameWithoutExtension(Path.GetTempFileName()) +
                          ".html";
            StreamWriter objSW = new StreamWriter(file);

            objSW.WriteLine(a_html);
            objSW.Close();

            object nullobject = null;
            a_browser.Navigate(file, ref nullobject, ref nullobject, ref nullobject, ref nullobject);
            Application.DoEvents();
            
            return file;
        }

        //----------------------------------------
        // OutPut (Browser management)
        //----------------------------------------

        public static void browser_show_html(AxWebBrowser a_browser, string a_string)
        {
            object nullobject = null;

            a_browser.Navigate(Utils.m_blank_page_c, ref nullobject, ref nullobject, 
                               ref nullobject, ref nullobject);
            Application.DoEvents();

            IHTMLDocument2 document = (IHTMLDocument2)a_browser.Document;
            // The document is re-read on each pass because it can be null, or still hold the
            // previous page, until navigation completes.
            while (a_browser.ReadyState != SHDocVw.tagREADYSTATE.READYSTATE_COMPLETE ||
                   document == null || document.body == null)
            {
                Application.DoEvents();
                document = (IHTMLDocument2)a_browser.Document;
            }

            // Messages are pumped until about:blank has loaded and its body exists.
            document.body.innerHTML = a_string;
            document.close();
        }


        //----------------------------------------
        // Html DOM methods
        //----------------------------------------
        public static string get_attr_val(IHTMLDOMNode a_node, string a_attr_name)
        {
            //--------------------------------------
            // Check input arguments
            //--------------------------------------
            if( (a_node == null) || 
                (a_node.attributes == null) )
            {
                // A missing node or attribute collection gives null rather than an exception.
                return null;
            }
   
            //--------------------------------------
            // Get attribute
            //--------------------------------------
            object attr_name = a_attr_name;
            IHTMLDOMAttribute attribute = null;

            // A failing lookup is swallowed and leaves attribute null, so an absent attribute
            // returns null.
            try
            {
                attribute = (IHTMLDOMAttribute) ((IHTMLAttributeCollection)a_node.attributes).
                    item( ref attr_name );
            }
            catch(Exception)
            {
            }

            // An attribute present without a value reports DBNull, which is also mapped to null.
            if( (attribute == null) || 
                (attribute.nodeValue == System.DBNull.Value) )
            {
                return null;
            }

            return (string) attribute.nodeValue;
        }


        //----------------------------------------
        // Resource management
        //----------------------------------------
        public static Stream stream_from_resources(string a_path)
        {
            // Returns null when no embedded resource has that exact manifest name.
            return Assembly.GetExecutingAssembly().GetManifestResourceStream(a_path);
        }

        /// <summary>
        /// Passes flag 0 to getAttribute. Null and DBNull become null; any other value becomes its
        /// ToString text, so a number 5 reads as "5".
        /// </summary>
        public static string GetStrAttr(IHTMLElement element, string name)
        {
            object val = element.getAttribute(name, 0);

            if (val != null && System.DBNull.Value != val)
            {
                return val.ToString();
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Same conversion as the element overload, applied to a style object.
        /// </summary>
        public static string GetStrAttr(IHTMLStyle element, string name)
        {
            object val = element.getAttribute(name, 0);

            if (val != null && System.DBNull.Value != val)
            {
                return val.ToString();
            }
            else
            {
                return null;
            }
        }

        public static void HideCaret(IntPtr hWnd)
        {
            // The caret call exists only in the Windows user32 library.
            if (Environment.OSVersion.Platform == PlatformID.Win32NT)
                HideCaretSystem(hWnd);
        }
    }
}
