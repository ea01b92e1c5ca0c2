/*
 * Startup for the editor: initialize reads the command line and sets TemplateInfo's static debug
 * flag and supported-template base folder, then Main runs the EditorMain window.
 * ModuleInfo.IsDistriLayout picks the base: a path relative to the startup folder, or a fixed path
 * otherwise.
 */
using Veltelio.SylaDor.Libraries.csharptools;
using Veltelio.SylaDor.Products.TemplateEditor;
using System;
using System.IO;
using System.Windows.Forms;

namespace Veltelio.SylaDor.Products.TemplateEditor
{
    public class main
    {
        [STAThread()]
        static void Main()
        {
            if (!main.initialize())
                return;
            Application.Run(new EditorMain());
        }

        static bool initialize()
        {
            string[] args = Environment.GetCommandLineArgs();
            // Index 0 holds the program path, so the scan starts at 1.
            for (int i = 1; i < args.Length; i++)
                if (args[i] == "-debug")
                    TemplateInfo.m_is_debug = true;

            if (ModuleInfo.IsDistriLayout)
                TemplateInfo.m_supported_base = Path.GetFullPath(Path.Combine(Application.StartupPath, @"..\..\file\templates\HTML"));
            else
                TemplateInfo.m_supported_base = @"P:\devel\libraries\source\ReportBrowser.dev\source\Templates";

            return true;
        }
    }
}
