using System.IO;
using System.Windows.Forms;

namespace Veltelio.SylaDor.Libraries.csharptools
{
    /// <summary>
    /// Where the running module sits. A distribution layout keeps the programs in bin\ beside file\ and lib\.
    /// </summary>
    public class ModuleInfo
    {
        public static bool IsDistriLayout
        {
            get { return Directory.Exists(Path.Combine(Application.StartupPath, "..", "..", "file")); }
        }
    }
}
