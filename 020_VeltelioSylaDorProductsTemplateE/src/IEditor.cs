/*
 * Declares an editor contract, with a fixed interface GUID, that edits a configuration path.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace Veltelio.SylaDor.Products.TemplateEditor
{
    [Guid("35521D52-A50C-4bf0-AB44-D329E8380106")]
    public interface IEditor
    {
        void Edit(string a_config_path);
    }
}
