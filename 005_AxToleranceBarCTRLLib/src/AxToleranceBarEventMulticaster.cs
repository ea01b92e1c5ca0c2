/*
 * Receives OnChange callbacks through the event interface and forwards each to its AxToleranceBar
 * wrapper, which raises the managed event.
 */
using System.Runtime.InteropServices;

namespace AxToleranceBarCTRLLib
{
    [ClassInterface(ClassInterfaceType.None)]
    public class AxToleranceBarEventMulticaster : ToleranceBarCTRLLib._IToleranceBarEvents
    {
        private AxToleranceBar parent;

        public AxToleranceBarEventMulticaster(AxToleranceBar parent)
        {
            this.parent = parent;
        }

        public virtual void OnChange(double newValue)
        {
            // Wraps the value in an event object and passes the wrapper itself as sender.
            this.parent.RaiseOnOnChange(parent, new _IToleranceBarEvents_OnChangeEvent(newValue));
        }
    }
}
