/*
 * Wraps a COM ActiveX control as a Windows Forms control, using the CLSID passed to the AxHost
 * base. AxHost first calls AttachInterfaces, which stores the control's interface in ocx.
 * CreateSink then connects an event sink so that COM events reach subscribers of OnRequestColour,
 * and DetachSink disconnects it. Each public property and method forwards to ocx after checking
 * that it is set and throws InvalidActiveXStateException otherwise, so these members work only
 * once the underlying control exists. Colours cross the COM boundary as uint OLE colours and are
 * converted to and from System.Drawing.Color wherever the signature here uses Color.
 */
namespace AxToleranceColourBandCTRLLib
{
    using System;
    using Microsoft.Win32;
    using System.Runtime.InteropServices;
    using System.ComponentModel;
    using System.Drawing.Design;
    using System.Drawing;
    using System.Windows.Forms;
    
    /// <summary>
    /// AxHost uses this CLSID to create the COM object. DefaultEvent makes the designer wire up
    /// OnRequestColour when the control is double-clicked.
    /// </summary>
    [ClsidAttribute("{ee6576d2-9b76-46bc-8b12-552e1c09efe2}")]
    [DesignTimeVisibleAttribute(true)]
    [DefaultEventAttribute("OnRequestColour")]
    public class AxToleranceColourBand : AxHost
    {
        
        /// <summary>
        /// Interface to the hosted control. It is null until AttachInterfaces succeeds, which is
        /// why every public member checks it before use.
        /// </summary>
        private ToleranceColourBandCTRLLib.IToleranceColourBand ocx;
        
        /// <summary>
        /// Sink object handed to the connection point. Holding it in a field keeps it reachable for
        /// as long as the connection is live.
        /// </summary>
        private AxToleranceColourBandEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Connection made by CreateSink and later used by DetachSink to disconnect. It stays null
        /// if CreateSink failed.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        /// <summary>
        /// Passes the same CLSID as ClsidAttribute so AxHost can instantiate the COM object.
        /// Nothing else is set here, so ocx remains null until AxHost attaches the interfaces.
        /// </summary>
        public AxToleranceColourBand() : 
                base("ee6576d2-9b76-46bc-8b12-552e1c09efe2")
        {
        }
        
        /// <summary>
        /// DispId matches the COM dispatch member. Hidden stops the designer from serializing the
        /// value, so it must be set in code at run time, after the control exists, because both
        /// accessors throw while ocx is null. The value is an int and is passed through unchanged.
        /// </summary>
        [DispId(102)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int UseGradient
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("UseGradient", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UseGradient;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("UseGradient", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.UseGradient = value;
            }
        }

        /// <summary>
        /// ComAliasName records that the COM property is a uint OLE colour. The getter converts it
        /// to Color and the setter converts it back. For example, Color.Red becomes 0x000000FF,
        /// because OLE colours store red in the low byte.
        /// </summary>
        [DispId(107)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        public virtual Color NormalBorderColour
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NormalBorderColour", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.NormalBorderColour);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NormalBorderColour", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.NormalBorderColour = AxHost.GetOleColorFromColor(value);
            }
        }
        
        /// <summary>
        /// Uses the same Color and OLE colour conversion as NormalBorderColour, against a different
        /// COM member.
        /// </summary>
        [DispId(108)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        public virtual Color HighlightBorderColour
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("HighlightBorderColour", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.HighlightBorderColour);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("HighlightBorderColour", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.HighlightBorderColour = AxHost.GetOleColorFromColor(value);
            }
        }
        
        /// <summary>
        /// Also converts through OLE colours. Reading it before the control exists throws rather
        /// than returning a default colour.
        /// </summary>
        [DispId(109)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        public virtual Color DraggingBorderColour
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("DraggingBorderColour", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.DraggingBorderColour);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("DraggingBorderColour", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DraggingBorderColour = AxHost.GetOleColorFromColor(value);
            }
        }
        
        /// <summary>
        /// This and the following int properties are passed straight to the control with no range
        /// check in this wrapper.
        /// </summary>
        [DispId(110)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int BandHeight
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BandHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BandHeight;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BandHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BandHeight = value;
            }
        }

        /// <summary>
        /// Forwards the value unchanged. Any limits on it are whatever the control itself applies.
        /// </summary>
        [DispId(111)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int BandWidth
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BandWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BandWidth;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BandWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BandWidth = value;
            }
        }
        
        [DispId(112)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int BandGap
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BandGap", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BandGap;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BandGap", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BandGap = value;
            }
        }
        
        /// <summary>
        /// Forwarded unchanged like the other int settings. It throws InvalidActiveXStateException
        /// if the control has not been attached.
        /// </summary>
        [DispId(113)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int KeyColourOffset
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("KeyColourOffset", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.KeyColourOffset;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("KeyColourOffset", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.KeyColourOffset = value;
            }
        }
        
        [DispId(114)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int BorderWidth
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BorderWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderWidth;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BorderWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderWidth = value;
            }
        }
        
        [DispId(115)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int RoundRectHeight
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("RoundRectHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RoundRectHeight;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("RoundRectHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.RoundRectHeight = value;
            }
        }
        
        [DispId(116)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int RoundRectWidth
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("RoundRectWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RoundRectWidth;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("RoundRectWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.RoundRectWidth = value;
            }
        }
        
        /// <summary>
        /// The last forwarded int setting. Like the others, it is hidden from designer
        /// serialization and must be set in code.
        /// </summary>
        [DispId(117)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int IconSize
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("IconSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IconSize;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("IconSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.IconSize = value;
            }
        }

        /// <summary>
        /// Raised through RaiseOnOnRequestColour. Handlers receive the arID and clr carried by the
        /// argument object.
        /// </summary>
        public event _IToleranceColourBandEvents_OnRequestColourEventHandler OnRequestColour;
        
        /// <summary>
        /// keyC and keyP are passed by ref, so after the call they hold whatever the control wrote
        /// back. useG and keyN are passed by value.
        /// </summary>
        public virtual void put_Variables(ref uint keyC, ref int keyP, int useG, int keyN)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("put_Variables", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.put_Variables(ref keyC, ref keyP, useG, keyN);
        }
        
        /// <summary>
        /// Exposed as a method, although it reads the NumberColours property on the COM side.
        /// </summary>
        public virtual int get_NumberColours()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("get_NumberColours", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.NumberColours;
            return retVal;
        }
        
        /// <summary>
        /// Takes a raw uint OLE colour in 0x00BBGGRR layout rather than a Color. This differs from
        /// get_SingleColour, which converts its result, so callers must encode the value
        /// themselves.
        /// </summary>
        public virtual void set_SingleColour(int a_iID, [In()] [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")] uint pclr)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("set_SingleColour", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.set_SingleColour(a_iID, pclr);
        }
        
        /// <summary>
        /// Fetches the OLE colour stored at index a_iID and converts it to a Color.
        /// </summary>
        public virtual Color get_SingleColour(int a_iID)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("get_SingleColour", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            uint retVal = this.ocx.get_SingleColour(a_iID);
            return AxHost.GetColorFromOleColor(retVal);
        }
        
        public virtual int get_NumberOfKeyColours()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("get_NumberOfKeyColours", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.NumberOfKeyColours;
            return retVal;
        }
        
        /// <summary>
        /// Despite its name, retVal is the position being written for key arID here, not a result.
        /// </summary>
        public virtual void set_SingleKeyPosition(int arID, int retVal)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("set_SingleKeyPosition", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.set_SingleKeyPosition(arID, retVal);
        }
        
        /// <summary>
        /// Returns the position the control reports for key arID, unchanged.
        /// </summary>
        public virtual int get_SingleKeyPosition(int arID)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("get_SingleKeyPosition", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.get_SingleKeyPosition(arID);
            return retVal;
        }
        
        /// <summary>
        /// Hit-tests the point (cx, cy) and returns both results through out parameters, exactly as
        /// the control reports them.
        /// </summary>
        public virtual void get_ToolTipID(int cx, int cy, out int value, out int isKey)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("get_ToolTipID", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.get_ToolTipID(cx, cy, out value, out isKey);
        }
        
        /// <summary>
        /// Relies on AttachInterfaces having already set ocx. Any failure, including a null ocx, is
        /// swallowed and leaves no sink connected, so OnRequestColour never fires even though
        /// properties may still work.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxToleranceColourBandEventMulticaster(this);
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(ToleranceColourBandCTRLLib._IToleranceColourBandEvents));
            }
            catch (Exception )
            {
            }
        }
        
        /// <summary>
        /// If CreateSink failed, cookie is null and the resulting exception is swallowed, as is any
        /// failure from Disconnect itself.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (Exception )
            {
            }
        }
        
        /// <summary>
        /// GetOcx returns the hosted COM object. If it does not implement IToleranceColourBand, the
        /// cast throws, the exception is swallowed, and ocx stays null, so every public member then
        /// throws InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((ToleranceColourBandCTRLLib.IToleranceColourBand)(this.GetOcx()));
            }
            catch (Exception )
            {
            }
        }
        /// <summary>
        /// Passes the given sender and argument on to OnRequestColour subscribers. When no handlers
        /// are attached, it does nothing.
        /// </summary>
        internal void RaiseOnOnRequestColour(object sender, _IToleranceColourBandEvents_OnRequestColourEvent e)
        {
            if ((this.OnRequestColour != null))
            {
                this.OnRequestColour(sender, e);
            }
        }
    }
}
