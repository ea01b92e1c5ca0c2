/*
 * Base for connectors that put their buttons on the host's standard add-in bar. The bar's name
 * comes from a host resource string, with a fixed name as fallback. The bar is looked up or
 * created once, cached, and hidden and deleted when removing the buttons leaves it empty.
 */
using System;
using PWICOMMANDBARSLib;

namespace Veltelio.SylaDor.Libraries.AddInsUtils
{
    public abstract class PIConnectorStdAddinBar : PIConnectorBase
    {
        const string c_default_pi_addin_bar_name = "Addin Panel";

        public PIConnectorStdAddinBar() : base() { }

        protected override void RemoveAllCommandBarButtons()
        {
            base.RemoveAllCommandBarButtons();
            // Only an emptied bar is hidden and deleted.
            if (command_bar.Controls.Count == 0)
            {
                command_bar.Visible = false;
                command_bar.Delete();
            }
        }

        protected override CommandBar command_bar
        {
            get
            {
                if (this.m_command_bar == null)
                {
                    PWICOMMANDBARSLib.CommandBars cbs = this.sylador.CommandBars;
                    string cbn = "";
                    if (this.sylador != null)
                    {
                        // Only the text before the first newline becomes the bar name, and empty
                        // entries are dropped. For "Name\nMore", parts[0] is "Name".
                        string[] parts = this.sylador.ResourceStringById(59406).Split(new string[] { "\n" }, 2, System.StringSplitOptions.RemoveEmptyEntries);
                        if (parts.Length > 0)
                            cbn = parts[0];
                    }
                    // Falls back to the fixed name when the resource gave no usable text.
                    if (cbn == string.Empty)
                        cbn = c_default_pi_addin_bar_name;
                    PWICOMMANDBARSLib.CommandBar cb = cbs[cbn];
                    if (cb == null)
                        cb = cbs.Add(cbn, this.command_bar_position, this.command_bar_type);
                    cb.Visible = true;
                    this.m_command_bar = new COMObject(cb);
                }
                return this.m_command_bar.Object as PWICOMMANDBARSLib.CommandBar;
            }
        }
    }
}
