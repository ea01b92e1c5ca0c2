/*
 * Wraps three ActiveX controls of the probe database library for Windows Forms. Each wrapper keeps
 * the interface it gets from GetOcx in ocx, and in CreateSink it attaches an event multicaster to
 * the control's event connection point. The machine control and the probe selector bar pass events
 * back through their internal RaiseOn methods to their public events. The carriage tab exposes no
 * events. No wrapper exposes properties or methods of its control.
 */
namespace AxPROBEDATABASECTRLLib
{
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;

    /// <summary>
    /// Handler signatures of the two tip-calibration events: the sender plus the event's own
    /// argument object.
    /// </summary>
    public delegate void _IpdcTipCalibEvents_OnCalibrationCompleteEventHandler(object sender, _IpdcTipCalibEvents_OnCalibrationCompleteEvent e);

    public delegate void _IpdcTipCalibEvents_OnTipCalibErrorEventHandler(object sender, _IpdcTipCalibEvents_OnTipCalibErrorEvent e);

    /// <summary>
    /// Wrapper of the machine control. Only its events are surfaced: OnDisconnectionRequest and
    /// OnLoadedUserProbeDatabase arrive through AxMachineCtrl2EventMulticaster.
    /// </summary>
    [DesignTimeVisible(true)]
    [AxHost.Clsid("{c1d2a7e0-5b43-4f2e-8a61-7d0e3f9b2c11}")]
    [DefaultEvent("OnDisconnectionRequest")]
    public class AxMachineCtrl2 : AxHost
    {
        /// <summary>
        /// Set by AttachInterfaces and left null if the cast fails, in which case CreateSink cannot
        /// connect.
        /// </summary>
        private PROBEDATABASECTRLLib.IMachineCtrl2 ocx;
        private AxMachineCtrl2EventMulticaster eventMulticaster;
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Passes the same CLSID as the Clsid attribute above, and AxHost uses it to create the
        /// control.
        /// </summary>
        public AxMachineCtrl2() : base("c1d2a7e0-5b43-4f2e-8a61-7d0e3f9b2c11")
        {
        }

        /// <summary>
        /// Plain EventHandler: handlers get only the sender and the EventArgs that the multicaster
        /// passes on.
        /// </summary>
        public event EventHandler OnDisconnectionRequest;

        public event EventHandler OnLoadedUserProbeDatabase;

        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxMachineCtrl2EventMulticaster(this);
                // A failure here, such as a null ocx or a missing connection point, is caught and
                // ignored, and the wrapper then raises neither event.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(PROBEDATABASECTRLLib._IMachineCtrlEvents));
            }
            catch (System.Exception)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                // cookie is null if CreateSink failed, and the resulting exception is caught like
                // any other.
                this.cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = (PROBEDATABASECTRLLib.IMachineCtrl2)this.GetOcx();
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Called by AxMachineCtrl2EventMulticaster; it does nothing when no handler is attached.
        /// </summary>
        internal void RaiseOnOnDisconnectionRequest(object sender, EventArgs e)
        {
            if (OnDisconnectionRequest != null)
                OnDisconnectionRequest(sender, e);
        }

        internal void RaiseOnOnLoadedUserProbeDatabase(object sender, EventArgs e)
        {
            if (OnLoadedUserProbeDatabase != null)
                OnLoadedUserProbeDatabase(sender, e);
        }
    }

    /// <summary>
    /// Wrapper of the carriage tab; its event interface has no members.
    /// </summary>
    [DesignTimeVisible(true)]
    [AxHost.Clsid("{c1d2a7e1-5b43-4f2e-8a61-7d0e3f9b2c11}")]
    public class AxCarriageTab : AxHost
    {
        /// <summary>
        /// Kept so that CreateSink can connect the multicaster; nothing else in this class reads
        /// it.
        /// </summary>
        private PROBEDATABASECTRLLib.ICarriageTab ocx;
        private AxCarriageTabEventMulticaster eventMulticaster;
        private AxHost.ConnectionPointCookie cookie;

        public AxCarriageTab() : base("c1d2a7e1-5b43-4f2e-8a61-7d0e3f9b2c11")
        {
        }

        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxCarriageTabEventMulticaster(this);
                // The connection is made as in the other wrappers, but with no RaiseOn method in
                // this class, nothing reaches the host.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(PROBEDATABASECTRLLib._ICarriageTabEvents));
            }
            catch (System.Exception)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = (PROBEDATABASECTRLLib.ICarriageTab)this.GetOcx();
            }
            catch (System.Exception)
            {
            }
        }
    }

    /// <summary>
    /// Wrapper of the probe selector bar; OnChanged arrives through AxProbeSelectorBarEventMulticaster.
    /// </summary>
    [DesignTimeVisible(true)]
    [AxHost.Clsid("{c1d2a7e2-5b43-4f2e-8a61-7d0e3f9b2c11}")]
    [DefaultEvent("OnChanged")]
    public class AxProbeSelectorBar : AxHost
    {
        private PROBEDATABASECTRLLib.IProbeSelectorBar ocx;
        private AxProbeSelectorBarEventMulticaster eventMulticaster;
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Same CLSID as this class's Clsid attribute.
        /// </summary>
        public AxProbeSelectorBar() : base("c1d2a7e2-5b43-4f2e-8a61-7d0e3f9b2c11")
        {
        }

        /// <summary>
        /// Raised from RaiseOnOnChanged when the multicaster reports a change.
        /// </summary>
        public event EventHandler OnChanged;

        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxProbeSelectorBarEventMulticaster(this);
                // As in the other wrappers, a failure is caught and OnChanged is then not raised.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(PROBEDATABASECTRLLib._IProbeSelectorBarEvents));
            }
            catch (System.Exception)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                // Absorbs the null cookie left by a failed CreateSink.
                this.cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = (PROBEDATABASECTRLLib.IProbeSelectorBar)this.GetOcx();
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// With no handler attached, the notification is dropped.
        /// </summary>
        internal void RaiseOnOnChanged(object sender, EventArgs e)
        {
            if (OnChanged != null)
                OnChanged(sender, e);
        }
    }
}
