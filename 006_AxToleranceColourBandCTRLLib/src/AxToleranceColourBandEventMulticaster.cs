/*
 * Receives calls on the COM control's _IToleranceColourBandEvents interface and relays each
 * OnRequestColour call to the owning AxToleranceColourBand wrapper as an event-arguments object.
 */
namespace AxToleranceColourBandCTRLLib {
    using ToleranceColourBandCTRLLib;
	
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxToleranceColourBandEventMulticaster : _IToleranceColourBandEvents {
        private AxToleranceColourBand parent;

        public AxToleranceColourBandEventMulticaster(AxToleranceColourBand parent) {
            this.parent = parent;
        }

        public virtual void OnRequestColour(int arID, uint clr) {
            _IToleranceColourBandEvents_OnRequestColourEvent e = new _IToleranceColourBandEvents_OnRequestColourEvent(arID, clr);
            // The wrapper is passed as sender, so handlers see the control rather than this
            // multicaster.
            parent.RaiseOnOnRequestColour(parent, e);
        }
    }
}
