// Host stand-in: the host's command bar window control. It shows every visible command bar of the shared
// Application as a row of buttons (and the commands an add-in registered with AddCommand) and raises a
// button's Click when it is pressed. The add-in host runner (stubs/HostRunner) shows it in its window.
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using PSAddinManager;
using PWICOMMANDBARSLib;

namespace SylaDor.PWICommandBarControls
{
    public class CommandBarsPanel : FlowLayoutPanel
    {
        private readonly CommandBarsClass m_bars;
        private readonly ToolTip m_tips = new ToolTip();
        private AddInHost m_host;

        public CommandBarsPanel()
        {
            m_bars = AddInHost.CommandBars;
            FlowDirection = FlowDirection.TopDown;
            WrapContents = false;
            AutoScroll = true;
            m_bars.Changed += (s, e) => { if (!IsDisposed) ShowBars(); };
            ShowBars();
        }

        /// The connected add-in whose AddCommand commands are shown too.
        public AddInHost Host
        {
            get { return m_host; }
            set { m_host = value; ShowBars(); }
        }

        public void ShowBars()
        {
            SuspendLayout();
            Controls.Clear();
            foreach (CommandBarClass bar in m_bars.Bars.Where(b => b.Visible))
            {
                var row = NewRow(bar.Name);
                foreach (CommandBarButtonClass c in bar.Controls.Cast<CommandBarButtonClass>().Where(c => c.Visible))
                {
                    var b = new Button { Text = c.Caption, AutoSize = true, Tag = c };
                    m_tips.SetToolTip(b, c.TooltipText);
                    b.Click += (s, e) => ((CommandBarButtonClass)((Button)s).Tag).Press();
                    row.Controls.Add(b);
                }
                Controls.Add(row);
            }
            if (m_host != null && m_host.Manager.Commands.Count > 0)
            {
                var row = NewRow("Add-in commands");
                foreach (AddInCommand cmd in m_host.Manager.Commands.OrderBy(c => c.Index))
                {
                    var b = new Button { Text = cmd.Caption, AutoSize = true, Tag = cmd };
                    m_tips.SetToolTip(b, cmd.Tooltip);
                    b.Click += (s, e) => m_host.RunCommand((AddInCommand)((Button)s).Tag);
                    row.Controls.Add(b);
                }
                Controls.Add(row);
            }
            ResumeLayout();
        }

        private static FlowLayoutPanel NewRow(string name)
        {
            var row = new FlowLayoutPanel { AutoSize = true, WrapContents = false, BorderStyle = BorderStyle.FixedSingle };
            row.Controls.Add(new Label { Text = name, AutoSize = true, Font = new Font(SystemFonts.DefaultFont, FontStyle.Bold), Padding = new Padding(0, 6, 8, 0) });
            return row;
        }
    }
}
