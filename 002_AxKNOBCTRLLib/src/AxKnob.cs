/*
 * Hosts the Knob ActiveX control in Windows Forms. AttachInterfaces keeps the control's IKnob
 * interface in ocx, and Value reads and writes through it. CreateSink attaches
 * AxKnobEventMulticaster to the control's _IKnobEvents connection point, and the multicaster
 * passes each change back through RaiseOnOnChange to the OnChange handlers.
 */
namespace AxKNOBCTRLLib
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    /// <summary>
    /// Windows Forms wrapper around the Knob ActiveX control. Value forwards to the COM interface held in
    /// ocx; OnChange reaches the host through a connection point and AxKnobEventMulticaster.
    /// </summary>
    [DesignTimeVisibleAttribute(true)]
    [ClsidAttribute("{3a5c0f44-2d1b-4c8e-9f67-0b7e2a91c4d5}")]
    [DefaultEvent("OnChange")]
    public class AxKnob : AxHost
    {
        /// <summary>
        /// Null until AttachInterfaces has cast the control to IKnob; Value throws
        /// InvalidActiveXStateException while it is null.
        /// </summary>
        private KNOBCTRLLib.IKnob ocx;

        private AxKnobEventMulticaster eventMulticaster;

        /// <summary>
        /// Ties the multicaster to the control's connection point; DetachSink disconnects it.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// The CLSID passed to AxHost is the same as the one in the Clsid attribute, so both name
        /// the same control.
        /// </summary>
        public AxKnob() :
                base("3a5c0f44-2d1b-4c8e-9f67-0b7e2a91c4d5")
        {
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double Value
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Value", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Value;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Value", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Value = value;
            }
        }

        public event _IKnobEvents_OnChangeEventHandler OnChange;

        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxKnobEventMulticaster(this);
                // If ocx is still null or the connection cannot be made, the exception is caught
                // and ignored, and OnChange is then not raised.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(KNOBCTRLLib._IKnobEvents));
            }
            catch (System.Exception )
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                // cookie is null when CreateSink failed, and the catch absorbs the resulting
                // exception.
                this.cookie.Disconnect();
            }
            catch (System.Exception )
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((KNOBCTRLLib.IKnob)(this.GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }

        /// <summary>
        /// Called by the multicaster; with no handler attached the notification is dropped.
        /// </summary>
        internal void RaiseOnOnChange(object sender, _IKnobEvents_OnChangeEvent e)
        {
            if ((this.OnChange != null))
            {
                this.OnChange(sender, e);
            }
        }
    }
}
