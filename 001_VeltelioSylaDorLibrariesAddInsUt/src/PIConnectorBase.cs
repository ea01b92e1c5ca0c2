using System;
using System.Collections.Generic;
using PWICOMMANDBARSLib;

namespace Veltelio.SylaDor.Libraries.AddInsUtils
{
    /// <summary>
    /// Base of an add-in's connector class: the host creates it, calls OnConnect with its add-in
    /// manager, and the connector puts its buttons on its command bar (command_bar, given by the
    /// subclass). Each button's Click calls the handler given to AddCommandBarButton. On disconnect
    /// only this add-in's own buttons are removed.
    /// </summary>
    public abstract class PIConnectorBase : PSAddinManager.IPowerSolutionAddIn
    {
        protected global::SylaDor.Application sylador;
        protected PSAddinManager.AddInManager addin_manager;
        protected int cookie;
        protected COMObject m_command_bar;

        private readonly List<CommandBarButton> m_buttons = new List<CommandBarButton>();
        private readonly Dictionary<CommandBarButton, _ICommandBarButtonEvents_ClickEventHandler> m_handlers = new Dictionary<CommandBarButton, _ICommandBarButtonEvents_ClickEventHandler>();

        public PIConnectorBase() { }

        protected virtual PWICommandBarPosition command_bar_position
        {
            get { return PWICommandBarPosition.pwiPositionLeft; }
        }

        protected virtual PWICommandBarType command_bar_type
        {
            get { return PWICommandBarType.pwiCommandBarTypeCmdBar; }
        }

        protected abstract CommandBar command_bar { get; }

        public bool OnConnect(PSAddinManager.AddInManager pAddInManager, bool bFirstTime, int cookie)
        {
            this.addin_manager = pAddInManager;
            this.cookie = cookie;
            this.sylador = (global::SylaDor.Application)pAddInManager.Application;
            CreateCommandBarButtons();
            return true;
        }

        public void OnDisconnect(bool bLastTime)
        {
            Disconnect();
        }

        public void OnResetUserInterface()
        {
            RemoveAllCommandBarButtons();
            ReleaseCommandBar();
            CreateCommandBarButtons();
        }

        /// <summary>
        /// Puts the add-in's buttons on its bar; called on connect.
        /// </summary>
        protected virtual void CreateCommandBarButtons()
        {
        }

        /// <summary>
        /// Adds a caption button at the given position (0 = first of this add-in's buttons) whose
        /// Click calls handler.
        /// </summary>
        protected void AddCommandBarButton(string caption, string tooltip, string description, Action handler, string tag, int position)
        {
            CommandBarButton button = (CommandBarButton)command_bar.Controls.Add(PWICommandControlType.pwictrlBUTTON, Type.Missing, position + 1);
            button.Style = PWICommandBarButtonStyle.pwiButtonCaption;
            button.Caption = caption;
            button.TooltipText = tooltip;
            button.DescriptionText = description;
            button.Tag = tag;
            button.Visible = true;
            _ICommandBarButtonEvents_ClickEventHandler click = delegate (CommandBarButton ctrl, ref bool bCanceled) { handler(); };
            button.Click += click;
            m_handlers[button] = click;
            m_buttons.Add(button);
        }

        /// <summary>
        /// Removes this add-in's buttons from its bar; buttons of other add-ins stay.
        /// </summary>
        protected virtual void RemoveAllCommandBarButtons()
        {
            foreach (CommandBarButton button in m_buttons)
            {
                button.Click -= m_handlers[button];
                button.Delete();
            }
            m_buttons.Clear();
            m_handlers.Clear();
        }

        /// <summary>
        /// Called when the host disconnects the add-in: removes its buttons and lets go of the host.
        /// </summary>
        protected virtual void Disconnect()
        {
            RemoveAllCommandBarButtons();
            ReleaseCommandBar();
            sylador = null;
            addin_manager = null;
        }

        private void ReleaseCommandBar()
        {
            if (m_command_bar != null)
            {
                m_command_bar.Dispose();
                m_command_bar = null;
            }
        }
    }
}
