// Host stand-in: the add-in host runner. Does the host's part in running add-ins and no more:
//   mono HostRunner.exe <addin.dll> <Namespace.ConnectorClass> [<addin2.dll> <Class2> ...]
// creates each connector class, calls OnConnect(addInManager, True, cookie), shows the command bars'
// buttons in a window, raises a button's Click when it is pressed and calls OnDisconnect(True) on exit.
// Its item tree lists the active document's items; the item selected there is the document's ActiveItem.
// SYLADOR_DOCUMENT names a document (stubs/Host/SylaDor/DocumentFile.cs) that is open at start.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using PSAddinManager;
using SylaDor.PWICommandBarControls;

namespace HostRunner
{
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] args)
        {
            if (args.Length < 2 || args.Length % 2 != 0)
            {
                Console.Error.WriteLine("usage: HostRunner.exe <addin.dll> <Namespace.ConnectorClass> [<addin.dll> <Class> ...]");
                return 2;
            }
            System.Windows.Forms.Application.EnableVisualStyles();
            var app = SylaDor.ApplicationClass.Instance;
            var hosts = new List<AddInHost>();
            var status = new Label { Dock = DockStyle.Bottom, Height = 40 };
            var panel = new CommandBarsPanel { Dock = DockStyle.Fill };
            for (int i = 0; i < args.Length; i += 2)
            {
                AddInHost host;
                try
                {
                    host = AddInHost.Load(args[i], args[i + 1]);
                }
                catch (Exception e)
                {
                    Console.Error.WriteLine(args[i + 1] + ": " + (e.InnerException ?? e).Message);
                    return 1;
                }
                hosts.Add(host);
                status.Text += args[i + 1] + (host.Connected ? " connected. " : " refused the connection. ");
                panel.Host = host;
            }
            var doc = app.ActiveDocument;
            status.Text += doc == null ? "No document open." : "Document: " + doc.Name;
            var tree = new TreeView { Dock = DockStyle.Left, Width = 220, HideSelection = false };
            tree.Enter += (s, e) => ShowItems(tree, app.ActiveDocument);
            tree.AfterSelect += (s, e) => app.ActiveDocument.ActiveItem = (SylaDor.ISequenceItem)e.Node.Tag;
            ShowItems(tree, doc);
            var form = new Form { Text = "SylaDor add-in host", ClientSize = new Size(1020, 300) };
            form.Controls.Add(panel);
            form.Controls.Add(tree);
            form.Controls.Add(status);
            form.FormClosed += (s, e) => { foreach (var h in hosts) h.Disconnect(); app.Quit(); };
            System.Windows.Forms.Application.Run(form);
            return 0;
        }

        /// Lists the document's items, groups with their items, as the host's item tree does.
        private static void ShowItems(TreeView tree, SylaDor.Document doc)
        {
            tree.Nodes.Clear();
            if (doc != null) AddItems(tree.Nodes, doc.SequenceItems);
            tree.ExpandAll();
        }

        private static void AddItems(TreeNodeCollection nodes, System.Collections.IEnumerable items)
        {
            foreach (SylaDor.SequenceItem item in items)
            {
                TreeNode node = nodes.Add(item.Name);
                node.Tag = item;
                if (item.SequenceItems != null) AddItems(node.Nodes, item.SequenceItems);
            }
        }
    }
}
