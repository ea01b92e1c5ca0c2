using System;
using System.Runtime.InteropServices;

namespace Veltelio.SylaDor.Products.TemplateEditor
{
    /// <summary>
    /// A fixed GUID gives the host application a stable COM identity for creating this editor.
    /// </summary>
    [Guid("52665218-5A31-45ad-8C55-7039D00D3EBC")]
    public class Editor : IEditor
    {
        public Editor() { }
        /// <summary>
        /// Opens a non-modal window for a template folder or a file within it.
        /// </summary>
        public void Edit(string a_path)
        {
            EditorWindow window = new EditorWindow();

            TemplateInfo info = new TemplateInfo(a_path);
            window.Template = info;

            // The floating panels are held by the main window, so the template opens inside one.
            EditorMain holder = new EditorMain();
            window.MdiParent = holder;
            holder.Show();
            window.Show();
        }
    }
}
