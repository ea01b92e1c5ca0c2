/*
 * Base for connectors whose buttons sit on a bar of their own. The bar is found or created by name
 * on first access and then cached. It is hidden and deleted once removing the buttons leaves it
 * empty, and subclasses can rename it by overriding addin_bar_name.
 */
using System;
using PWICOMMANDBARSLib;

namespace Veltelio.SylaDor.Libraries.AddInsUtils
{
    public abstract class PIConnectorCustomBar : PIConnectorBase
    {
        const string c_default_pi_addin_bar_name = "Custom Addin Panel";

        public PIConnectorCustomBar() : base() { }

        protected override void RemoveAllCommandBarButtons()
        {
            base.RemoveAllCommandBarButtons();
            // A bar that still holds any controls is kept.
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
                // The lookup runs once; later reads return the cached wrapper.
                if (this.m_command_bar == null)
                {
                    PWICOMMANDBARSLib.CommandBars cbs = this.sylador.CommandBars;
                    PWICOMMANDBARSLib.CommandBar cb = cbs[this.addin_bar_name];
                    // Reuses an existing bar of that name rather than adding a second one.
                    if (cb == null)
                        cb = cbs.Add(this.addin_bar_name, this.command_bar_position, this.command_bar_type);
                    cb.Visible = true;
                    this.m_command_bar = new COMObject(cb);
                }
                return this.m_command_bar.Object as PWICOMMANDBARSLib.CommandBar;
            }
        }

        protected virtual string addin_bar_name
        {
            get { return c_default_pi_addin_bar_name; }
        }
    }
}
