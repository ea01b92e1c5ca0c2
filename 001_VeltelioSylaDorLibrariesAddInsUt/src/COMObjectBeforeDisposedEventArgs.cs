/*
 * Event data that hands handlers the object about to be disposed, with a matching delegate type;
 * its own Dispose only clears that reference.
 */
using System;

namespace Veltelio.SylaDor.Libraries.AddInsUtils
{
    public delegate void COMObjectBeforeDisposedEventHandler(object sender, COMObjectBeforeDisposedEventArgs e);
    
    public class COMObjectBeforeDisposedEventArgs : EventArgs, IDisposable
    {
        private object m_o;
        public object Object
        {
            get { return m_o; }
        }

        public COMObjectBeforeDisposedEventArgs(object o)
        {
            m_o = o;
        }

        /// <summary>
        /// Afterwards Object returns null, so handlers must not keep using it.
        /// </summary>
        public void Dispose()
        {
            m_o = null;
        }
    }
}
