/*
 * Helps pick and prepare image files for the template. A file dialog supplies a path, and
 * normalized_src turns a URL-style source into a plain file path. path_to_image resolves that path
 * through the TemplateManager, copies files from outside the template folder into it and returns
 * the HTML-encoded result. get_image_path and get_rel_path chain the dialog with a relative-path
 * lookup against a base path.
 */
using System;
using System.Windows.Forms;
using System.IO;
using System.Web;

using Veltelio.SylaDor.Products.TemplateEditor.Customizers;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit
{
    public class ImagePathUtil
    {
        /// <summary>
        /// Any dialog result other than Cancel counts as a choice. On Cancel, a_path is set to ""
        /// and false is returned.
        /// </summary>
        static internal bool get_path(out string a_path)
        {
            OpenFileDialog file_dlg = new OpenFileDialog();
                    
            if(file_dlg.ShowDialog() != DialogResult.Cancel)
            {
                a_path = file_dlg.FileName;
                        
                return true;
            }
                    
            a_path = "";
            
            return false;
        }

        static internal bool get_rel_path(string a_base_path, out string a_path)
        {
            // Set first because the out parameter must be assigned even when the dialog is
            // cancelled and && skips the second call.
            a_path = "";

            return get_path(out string file_path)
                && Customizers.HeaderAndFooter.rteLogo.find_relative_path(a_base_path, file_path, 
                                              out a_path);
        }
        
        static public string normalized_src(string a_src)
        {
            return HttpUtility.UrlDecode(a_src).Replace(
                                                    "about:blank", "").Replace(
                                                                    "file:///", 
                                                                    "").Replace(
                                                                    "//", 
                                                                    "/").Replace(
                                                                    @"\\", 
                                                                    @"\").Replace(
                                                                    Path.AltDirectorySeparatorChar, 
                                                                    Path.DirectorySeparatorChar);
        }
        
        /// <summary>
        /// Returns "" for an empty path, a located file that is not a rooted path or does not
        /// exist, or a declined overwrite. A file already under the template folder is used in
        /// place. Any other file is copied into that folder under its file name. The result is
        /// HTML-encoded.
        /// </summary>
        static internal string path_to_image(string a_path, 
                                              TemplateManager 
                                                      a_template_manager)
        {
            if(a_path == "")
            {
                return "";
            }
            
            string   image_src = a_template_manager.LocateFile(
                                                       normalized_src(a_path));
            
            string   norm_src;
                
            if(Path.IsPathRooted(image_src))
            {
                // GetFullPath resolves "." and ".." parts, so the prefix test against base_path
                // compares canonical paths.
                norm_src = Path.GetFullPath(image_src);
            
                if(!File.Exists(norm_src))
                {
                    return "";
                }
            }
            else 
            {
                return "";
            }

            // The comparison ignores case and checks only the start of the path.
            if(norm_src.StartsWith(a_template_manager.Info.base_path, 
                                   StringComparison.OrdinalIgnoreCase))
            {
                return HttpUtility.HtmlEncode(norm_src);
            }
                    
            // Only the file name is kept, so the copy lands directly in base_path, whatever
            // subfolder the source came from.
            string norm_short_src = Path.GetFileName(norm_src);

            string new_path = 
                Path.GetFullPath(Path.Combine(
                    a_template_manager.Info.base_path, norm_short_src));
                    
            if(File.Exists(new_path))
            {
                if(DialogResult.Yes != 
                    MessageBox.Show(
                        LS.Lc(@"File with such name already exists in the directory of template.") + 
                        LS.Lc(@" Do you want to replace it with newly selected file?"), 
                        LS.Lc(@"Warning"), 
                        MessageBoxButtons.YesNo, 
                        MessageBoxIcon.Question))
                {
                    return "";
                }

                // Clearing attributes such as read-only lets Delete remove the old file.
                File.SetAttributes(new_path, FileAttributes.Normal);
                File.Delete(new_path);
            }

            // Copies the source into the template folder, and the original file is left where it
            // was.
            File.Copy(norm_src, new_path, true);

            return HttpUtility.HtmlEncode(new_path);
        }
        
        /// <summary>
        /// Gives the same result as get_rel_path.
        /// </summary>
        static internal bool get_image_path(string a_base_path, 
                                            out string a_path)
        {
            return get_rel_path(a_base_path, out a_path);
        }
    }
}
