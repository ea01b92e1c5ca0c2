/*
 * Forwards the COM control's tip-calibration callbacks to the owning AxpdcTipCalib wrapper,
 * wrapping each callback's argument in an event object and passing the parent as sender.
 */
#pragma warning disable 1591

namespace AxPROBEDATABASECTRLLib
{
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxpdcTipCalibEventMulticaster : PROBEDATABASECTRLLib._IpdcTipCalibEvents
    {    
        
        /// <summary>
        /// Set only in the constructor and used by both callbacks; a null parent throws at the
        /// first event.
        /// </summary>
        private AxpdcTipCalib parent;
        
        public AxpdcTipCalibEventMulticaster(AxpdcTipCalib parent)
        {
            this.parent = parent;
        }
        
        public virtual void OnCalibrationComplete(PROBEDATABASECTRLLib.pdc_TIP_CALIBRATION_STATUS a_complete_status)
        {
            _IpdcTipCalibEvents_OnCalibrationCompleteEvent e = new _IpdcTipCalibEvents_OnCalibrationCompleteEvent(a_complete_status);
            // The parent is both the target and the reported sender.
            this.parent.RaiseOnOnCalibrationComplete(parent, e);
        }
        
        public virtual void OnTipCalibError(string a_error_msg)
        {
            _IpdcTipCalibEvents_OnTipCalibErrorEvent e = new _IpdcTipCalibEvents_OnTipCalibErrorEvent(a_error_msg);
            // The error text is passed through unchanged.
            this.parent.RaiseOnOnTipCalibError(parent, e);
        }
    }
}
