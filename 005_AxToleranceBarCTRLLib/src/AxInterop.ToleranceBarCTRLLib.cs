#pragma warning disable 1591

namespace AxToleranceBarCTRLLib
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Drawing;
    using System.Windows.Forms;
    
    
    /// <summary>
    /// The CLSID here matches the string passed to the base constructor. DefaultEvent makes
    /// OnChange the event a designer wires on double-click, and DesignTimeVisible lets the control
    /// appear on design surfaces.
    /// </summary>
    [DesignTimeVisibleAttribute(true)]
    [ClsidAttribute("{6f0d558c-50d6-4abb-acf7-92a53ef4f7be}")]
    [DefaultEvent("OnChange")]
    public class AxToleranceBar : AxHost
    {
        
        /// <summary>
        /// Typed interface to the hosted ActiveX object. It is null until AttachInterfaces
        /// succeeds, and it stays null if the cast there fails; in that case every non-override
        /// property below throws InvalidActiveXStateException.
        /// </summary>
        private ToleranceBarCTRLLib.IToleranceBar ocx;
        
        /// <summary>
        /// Sink object handed to the connection point in CreateSink. It is built with a reference
        /// back to this wrapper.
        /// </summary>
        private AxToleranceBarEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Registration returned when the sink is connected. DetachSink needs it to disconnect, so
        /// it must be kept for as long as the sink is attached.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// Backing delegate for OnChange, and null while no handler is subscribed. Only the
        /// compare-exchange loops in the event accessors write it, and RaiseOnOnChange reads it.
        /// </summary>
        private _IToleranceBarEvents_OnChangeEventHandler OnOnChangeEvent;
        
        /// <summary>
        /// AxHost uses this CLSID string to create the ActiveX object, so it must stay identical to
        /// the ClsidAttribute value on the class.
        /// </summary>
        public AxToleranceBar() : 
                base("6f0d558c-50d6-4abb-acf7-92a53ef4f7be")
        {
        }
        
        /// <summary>
        /// Negative DispIds on this and the following members are the OLE standard stock property
        /// identifiers; those from 100 upward belong to this control only. This property is
        /// separate from the inherited Control.AutoSize and reads and writes the ActiveX control's
        /// AutoSize.
        /// </summary>
        [DispId(-500)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool CtlAutoSize
        {
            get
            {
                // Guard used by every plain pass-through property. With no interface yet, either
                // before AttachInterfaces or after its cast failed, the access cannot be
                // forwarded, so an exception naming the property and the get or set kind is thrown
                // instead.
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("CtlAutoSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoSize;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("CtlAutoSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AutoSize = value;
            }
        }
        
        /// <summary>
        /// ComAliasName records that the COM side carries this colour as an unsigned OLE_COLOR. The
        /// getter and setter convert between that and System.Drawing.Color with AxHost helpers.
        /// </summary>
        [Browsable(true)]
        [DispId(-501)]
        [ComAliasName("System.UInt32")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override System.Drawing.Color BackColor
        {
            get
            {
                // Override properties never throw. They read from the ActiveX control only when
                // the interface exists and AxHost reports its properties as valid, and otherwise
                // they return the Control value.
                if (((this.ocx != null) 
                            && this.PropsValid()))
                {
                    return GetColorFromOleColor(this.ocx.BackColor);
                }
                return base.BackColor;
            }
            set
            {
                // Base is set first and unconditionally, so the value is recorded on the Control
                // side even while ocx is null. Once the interface exists, the same value is also
                // pushed to the ActiveX control as an OLE colour.
                base.BackColor = value;
                if ((this.ocx != null))
                {
                    this.ocx.BackColor = GetOleColorFromColor(value);
                }
            }
        }
        
        [DispId(-502)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int BackStyle
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BackStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BackStyle;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BackStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BackStyle = value;
            }
        }
        
        /// <summary>
        /// This colour has no Control counterpart, unlike BackColor, so there is no fallback value
        /// and a null ocx throws.
        /// </summary>
        [DispId(-503)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color BorderColor
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BorderColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetColorFromOleColor(this.ocx.BorderColor);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BorderColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderColor = GetOleColorFromColor(value);
            }
        }
        
        [DispId(-504)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int BorderStyle
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderStyle;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderStyle = value;
            }
        }
        
        /// <summary>
        /// Integer stock properties such as BorderStyle, BorderWidth and FillStyle are forwarded
        /// unchanged. Any range of accepted values is left to the ActiveX side, because nothing
        /// here checks them.
        /// </summary>
        [DispId(-505)]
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
        
        [DispId(-510)]
        [ComAliasName("System.UInt32")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Drawing.Color FillColor
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FillColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetColorFromOleColor(this.ocx.FillColor);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FillColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FillColor = GetOleColorFromColor(value);
            }
        }
        
        [DispId(-511)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int FillStyle
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FillStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FillStyle;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FillStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FillStyle = value;
            }
        }
        
        [ComAliasName("stdole.IFontDisp")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(true)]
        [DispId(-512)]
        public override System.Drawing.Font Font
        {
            get
            {
                if (((this.ocx != null) 
                            && this.PropsValid()))
                {
                    // The getter turns the control's IFontDisp into a System.Drawing.Font through
                    // AxHost's IFont conversion.
                    return GetFontFromIFont(this.ocx.Font);
                }
                return base.Font;
            }
            set
            {
                base.Font = value;
                if ((this.ocx != null))
                {
                    // The setter converts the Font to an IFont and casts it to IFontDisp, the type
                    // the control's interface expects for this property.
                    this.ocx.Font = ((stdole.IFontDisp)(GetIFontFromFont(value)));
                }
            }
        }
        
        [Browsable(true)]
        [DispId(-513)]
        [ComAliasName("System.UInt32")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override System.Drawing.Color ForeColor
        {
            get
            {
                if (((this.ocx != null) 
                            && this.PropsValid()))
                {
                    return GetColorFromOleColor(this.ocx.ForeColor);
                }
                return base.ForeColor;
            }
            set
            {
                base.ForeColor = value;
                if ((this.ocx != null))
                {
                    this.ocx.ForeColor = GetOleColorFromColor(value);
                }
            }
        }
        
        /// <summary>
        /// Enabled follows the same fallback pattern as the colours. Setting it updates both the
        /// Control and, when present, the ActiveX control.
        /// </summary>
        [Browsable(true)]
        [DispId(-514)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override bool Enabled
        {
            get
            {
                if (((this.ocx != null) 
                            && this.PropsValid()))
                {
                    return this.ocx.Enabled;
                }
                return base.Enabled;
            }
            set
            {
                base.Enabled = value;
                if ((this.ocx != null))
                {
                    this.ocx.Enabled = value;
                }
            }
        }
        
        /// <summary>
        /// Text is an override with a Control fallback, whereas Caption below is a plain
        /// pass-through that throws while ocx is null. This wrapper does not keep the two in step.
        /// </summary>
        [Browsable(true)]
        [DispId(-517)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override string Text
        {
            get
            {
                if (((this.ocx != null) 
                            && this.PropsValid()))
                {
                    return this.ocx.Text;
                }
                return base.Text;
            }
            set
            {
                base.Text = value;
                if ((this.ocx != null))
                {
                    this.ocx.Text = value;
                }
            }
        }
        
        [DispId(-518)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string Caption
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Caption", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Caption;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Caption", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Caption = value;
            }
        }
        
        [DispId(-519)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool BorderVisible
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BorderVisible", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderVisible;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BorderVisible", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderVisible = value;
            }
        }
        
        /// <summary>
        /// Appearance is a short on the COM side and is forwarded without widening or checks.
        /// </summary>
        [DispId(-520)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short Appearance
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Appearance", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Appearance;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Appearance", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Appearance = value;
            }
        }
        
        /// <summary>
        /// MousePointer and MouseIcon are forwarded separately, and nothing here relates them to
        /// the inherited Control.Cursor.
        /// </summary>
        [DispId(-521)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int MousePointer
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("MousePointer", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MousePointer;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("MousePointer", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MousePointer = value;
            }
        }
        
        /// <summary>
        /// Images cross the COM boundary as IPictureDisp. The getter turns the control's picture
        /// into an Image with GetPictureFromIPicture, and the setter converts back and casts to
        /// IPictureDisp.
        /// </summary>
        [ComAliasName("stdole.IPictureDisp")]
        [DispId(-522)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Drawing.Image MouseIcon
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("MouseIcon", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetPictureFromIPicture(this.ocx.MouseIcon);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("MouseIcon", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MouseIcon = ((stdole.IPictureDisp)(GetIPictureFromPicture(value)));
            }
        }
        
        [DispId(-523)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("stdole.IPictureDisp")]
        public virtual System.Drawing.Image Picture
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Picture", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetPictureFromIPicture(this.ocx.Picture);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Picture", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Picture = ((stdole.IPictureDisp)(GetIPictureFromPicture(value)));
            }
        }
        
        /// <summary>
        /// Valid is both readable and writable here. The wrapper only forwards it and computes
        /// nothing from the other values.
        /// </summary>
        [DispId(-524)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool Valid
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Valid", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Valid;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Valid", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Valid = value;
            }
        }
        
        /// <summary>
        /// Value, MaxValue and MinValue are doubles handed straight to the control. This wrapper
        /// does not check that Value lies between MinValue and MaxValue, or that MinValue is below
        /// MaxValue.
        /// </summary>
        [DispId(100)]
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
        
        [DispId(101)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double MaxValue
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("MaxValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MaxValue;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("MaxValue", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MaxValue = value;
            }
        }
        
        [DispId(102)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double MinValue
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("MinValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MinValue;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("MinValue", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MinValue = value;
            }
        }
        
        /// <summary>
        /// There are two pairs of tolerance limits, each with its own lower and upper bound. All
        /// four are forwarded independently, so their ordering, and how they relate to MinValue and
        /// MaxValue, is left to the control.
        /// </summary>
        [DispId(103)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double ToleranceLowerLimit1
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ToleranceLowerLimit1", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ToleranceLowerLimit1;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ToleranceLowerLimit1", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ToleranceLowerLimit1 = value;
            }
        }
        
        [DispId(104)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double ToleranceUpperLimit1
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ToleranceUpperLimit1", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ToleranceUpperLimit1;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ToleranceUpperLimit1", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ToleranceUpperLimit1 = value;
            }
        }
        
        [DispId(105)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double ToleranceLowerLimit2
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ToleranceLowerLimit2", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ToleranceLowerLimit2;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ToleranceLowerLimit2", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ToleranceLowerLimit2 = value;
            }
        }
        
        [DispId(106)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double ToleranceUpperLimit2
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ToleranceUpperLimit2", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ToleranceUpperLimit2;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ToleranceUpperLimit2", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ToleranceUpperLimit2 = value;
            }
        }
        
        /// <summary>
        /// Division counts are forwarded as given, and zero or negative values are not rejected
        /// here.
        /// </summary>
        [DispId(107)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int NumberOfDivision
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NumberOfDivision", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.NumberOfDivision;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NumberOfDivision", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.NumberOfDivision = value;
            }
        }
        
        /// <summary>
        /// This count is forwarded independently of NumberOfDivision; the wrapper keeps no relation
        /// between the two.
        /// </summary>
        [DispId(108)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int NumberOfSubdivision
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NumberOfSubdivision", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.NumberOfSubdivision;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NumberOfSubdivision", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.NumberOfSubdivision = value;
            }
        }
        
        /// <summary>
        /// Boolean display switches are forwarded without conversion.
        /// </summary>
        [DispId(109)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool DisplayValue
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("DisplayValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DisplayValue;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("DisplayValue", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayValue = value;
            }
        }
        
        [DispId(110)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool DisplayScale
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("DisplayScale", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DisplayScale;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("DisplayScale", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayScale = value;
            }
        }
        
        /// <summary>
        /// Switching to a logarithmic scale is forwarded without checking MinValue. Whether
        /// non-positive bounds are acceptable is decided by the control, not here.
        /// </summary>
        [DispId(111)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool LogarithmicScale
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("LogarithmicScale", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LogarithmicScale;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("LogarithmicScale", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LogarithmicScale = value;
            }
        }
        
        /// <summary>
        /// Control-specific colours, DispIds 112 to 114, use the same OLE_COLOR conversion as the
        /// stock colours. Having no Control counterpart, they throw instead of falling back.
        /// </summary>
        [DispId(112)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color RectangleColour
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("RectangleColour", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetColorFromOleColor(this.ocx.RectangleColour);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("RectangleColour", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.RectangleColour = GetOleColorFromColor(value);
            }
        }
        
        [DispId(113)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color Tolerance1Colour
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Tolerance1Colour", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetColorFromOleColor(this.ocx.Tolerance1Colour);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Tolerance1Colour", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Tolerance1Colour = GetOleColorFromColor(value);
            }
        }
        
        [DispId(114)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color Tolerance2Colour
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Tolerance2Colour", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetColorFromOleColor(this.ocx.Tolerance2Colour);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Tolerance2Colour", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Tolerance2Colour = GetOleColorFromColor(value);
            }
        }
        
        /// <summary>
        /// Control-specific fonts use the same IFont and IFontDisp conversion as Font but have no
        /// fallback, so they throw while ocx is null.
        /// </summary>
        [ComAliasName("stdole.IFontDisp")]
        [DispId(115)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Drawing.Font FontValue
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FontValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetFontFromIFont(this.ocx.FontValue);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FontValue", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FontValue = ((stdole.IFontDisp)(GetIFontFromFont(value)));
            }
        }
        
        [DispId(116)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("stdole.IFontDisp")]
        public virtual System.Drawing.Font FontScale
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FontScale", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetFontFromIFont(this.ocx.FontScale);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FontScale", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FontScale = ((stdole.IFontDisp)(GetIFontFromFont(value)));
            }
        }
        
        [DispId(117)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool Flat
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Flat", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Flat;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Flat", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Flat = value;
            }
        }
        
        /// <summary>
        /// Both accessors avoid a lock by retrying a compare-exchange until no other thread has
        /// changed the delegate in between.
        /// </summary>
        public event _IToleranceBarEvents_OnChangeEventHandler OnChange
        {
            add
            {
                _IToleranceBarEvents_OnChangeEventHandler handler;
                _IToleranceBarEvents_OnChangeEventHandler oldHandler;
                // Snapshot of the current list, which the loop compares against to detect a
                // concurrent change.
                handler = this.OnOnChangeEvent;
                do
                {
                    oldHandler = handler;
                    // Combine builds a new delegate and leaves the old one untouched. When
                    // oldHandler is null the result is just value, and a null value leaves the
                    // list as it was.
                    System.Delegate newHandler = System.Delegate.Combine(oldHandler, value);
                    // CompareExchange stores newHandler only if the field still equals oldHandler,
                    // and it returns what the field held. Example: thread A reads list L, thread B
                    // stores L+b, then A's exchange finds L+b instead of L and returns it. A then
                    // loops and combines its handler onto L+b, so B's handler is not lost.
                    handler = System.Threading.Interlocked.CompareExchange<_IToleranceBarEvents_OnChangeEventHandler>(ref this.OnOnChangeEvent, ((_IToleranceBarEvents_OnChangeEventHandler)(newHandler)), oldHandler);
                }
                while ((handler != oldHandler));
            }
            remove
            {
                _IToleranceBarEvents_OnChangeEventHandler handler;
                _IToleranceBarEvents_OnChangeEventHandler oldHandler;
                // Same retry pattern as add, with Remove in place of Combine.
                handler = this.OnOnChangeEvent;
                do
                {
                    oldHandler = handler;
                    // Remove drops the last occurrence of value from the list. If value is absent,
                    // or the list is null, the list comes back unchanged and the exchange succeeds
                    // with no effect. Removing the only handler yields null.
                    System.Delegate newHandler = System.Delegate.Remove(oldHandler, value);
                    handler = System.Threading.Interlocked.CompareExchange<_IToleranceBarEvents_OnChangeEventHandler>(ref this.OnOnChangeEvent, ((_IToleranceBarEvents_OnChangeEventHandler)(newHandler)), oldHandler);
                }
                while ((handler != oldHandler));
            }
        }
        
        /// <summary>
        /// AxHost calls this when events should be connected. The connection point is looked up on
        /// ocx, so this depends on AttachInterfaces having set it.
        /// </summary>
        protected override void CreateSink()
        {
            // Any failure here is swallowed. Properties still work, but OnChange receives nothing,
            // and cookie keeps its previous value, which is null on a first attempt.
            try
            {
                this.eventMulticaster = new AxToleranceBarEventMulticaster(this);
                // Subscribes the multicaster to the control's _IToleranceBarEvents connection
                // point. The returned cookie is what DetachSink later uses to unsubscribe.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(ToleranceBarCTRLLib._IToleranceBarEvents));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// AxHost calls this to break the event connection.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                // If CreateSink failed and cookie is still null, this call throws; the catch
                // absorbs it so teardown continues.
                this.cookie.Disconnect();
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// AxHost calls this once the ActiveX object exists.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                // GetOcx returns the hosted object, and the cast requires it to implement
                // IToleranceBar. If it does not, the exception is swallowed and ocx stays null.
                // Plain properties then throw, and the override properties report base Control
                // values.
                this.ocx = ((ToleranceBarCTRLLib.IToleranceBar)(this.GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// Passes a change notification to OnChange subscribers, with the sender and event
        /// arguments as received. Being internal, it can be called only from within this assembly,
        /// and nothing in this class calls it. With no subscribers the notification is dropped.
        /// </summary>
        internal void RaiseOnOnChange(object sender, _IToleranceBarEvents_OnChangeEvent e)
        {
            if ((this.OnOnChangeEvent != null))
            {
                this.OnOnChangeEvent(sender, e);
            }
        }
    }
}
