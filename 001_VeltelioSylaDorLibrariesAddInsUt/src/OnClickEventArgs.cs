/*
 * Event data for a command bar button click, giving handlers the clicked button through the
 * matching delegate type.
 */
using System;
using PWICOMMANDBARSLib;

namespace Veltelio.SylaDor.Libraries.AddInsUtils
{
    public delegate void OnClickEventHandler(object sender, OnClickEventArgs e);

    public class OnClickEventArgs : EventArgs, IDisposable
    {
        private CommandBarButton m_button;
        public OnClickEventArgs(CommandBarButton button)
        {
            m_button = button;
        }

        public CommandBarButton Button
        {
            get { return m_button; }
        }

        /// <summary>
        /// Only clears the button reference, so Button returns null afterwards.
        /// </summary>
        public void Dispose()
        {
            m_button = null;
        }
    }
}
