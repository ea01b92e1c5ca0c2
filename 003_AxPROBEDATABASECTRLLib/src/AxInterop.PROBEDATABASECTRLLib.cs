/*
 * Hosts three ActiveX controls as Windows Forms controls through AxHost, each wrapper keeping the
 * COM interface that AttachInterfaces casts from GetOcx and forwarding its properties and methods
 * to it. Every forwarding member except the Enabled override throws InvalidActiveXStateException
 * while that interface is null, so nothing reaches the control before it is attached. Only the tip
 * calibration wrapper handles events: CreateSink builds a multicaster and a connection point
 * cookie on the cached interface, so it needs AttachInterfaces to have run first. DetachSink
 * disconnects that cookie, and the internal Raise methods pass each event on to the .NET
 * subscribers.
 */
using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Windows.Forms;
using Microsoft.Win32;
namespace AxPROBEDATABASECTRLLib
{
	/// <summary>
	/// DefaultEvent makes OnCalibrationComplete the event the Windows Forms designer wires up by
	/// default.
	/// </summary>
	[  
	    System.ComponentModel.DesignTimeVisible(true),
	    AxHost.ClsidAttribute("{56ee6106-8bc0-4e7e-a357-d281d6d9c07d}"),
	 
	    System.ComponentModel.DefaultEvent("OnCalibrationComplete"),
	]
	public class AxpdcTipCalib : AxHost
	{
	    /// <summary>
	    /// Stays null until AttachInterfaces succeeds, and stays null if the cast fails, because
	    /// that exception is swallowed.
	    /// </summary>
	    private PROBEDATABASECTRLLib.IpdcTipCalib ocx ; 
	    private AxpdcTipCalibEventMulticaster eventMulticaster ; 
	    /// <summary>
	    /// Holds the event connection so that DetachSink can end it later.
	    /// </summary>
	    private AxHost.ConnectionPointCookie cookie ; 
	    /// <summary>
	    /// The CLSID passed to the base constructor must match the ClsidAttribute above, because
	    /// AxHost creates the control from it.
	    /// </summary>
	    public AxpdcTipCalib() : base("56ee6106-8bc0-4e7e-a357-d281d6d9c07d")
	    {  
	    }

	    [  
	        System.ComponentModel.Bindable(System.ComponentModel.BindableSupport.Yes),
	        System.ComponentModel.Browsable(true),
	        System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden),
	        System.Runtime.InteropServices.DispId(-514)
	    ]
	    public override bool Enabled 
	    {
	        get 
	        {
	            // Reads the control's own value only when the interface is attached and PropsValid
	            // reports valid properties; otherwise it falls back to the value AxHost keeps.
	            if( this.ocx != null && this.PropsValid()) 
	            {
	                return this.ocx.Enabled ;
	            }
	            return base.Enabled ;
	        }
	        set 
	        {
	            // Setting base first keeps the host's value in step even when no control is
	            // attached yet.
	            base.Enabled = value ;
	            if( this.ocx != null) 
	            {
	                this.ocx.Enabled = value ;
	            }
	        }
	    }
	    /// <summary>
	    /// This property is read-only: a null interface throws, and otherwise the control's text is
	    /// returned as it is.
	    /// </summary>
	    [  
	        System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden),
	        System.Runtime.InteropServices.DispId(1610743812)
	    ]
	    public virtual string ErrorReason
	    {
	        get 
	        {
	            if( this.ocx == null) 
	            {
	                throw new AxHost.InvalidActiveXStateException("ErrorReason", AxHost.ActiveXInvokeKind.PropertyGet);
	            }
	            return this.ocx.ErrorReason ;
	        }
	    }
	    public event _IpdcTipCalibEvents_OnCalibrationCompleteEventHandler OnCalibrationComplete;

	    public event _IpdcTipCalibEvents_OnTipCalibErrorEventHandler OnTipCalibError;
	    public virtual bool Calibrate(PROBEDATABASELib.probeTip a_tip, bool a_check_calib, PWIMATHBOXLib.EntityFromPoints a_entity)
	    {
	        if( this.ocx == null) 
	        {
	            throw new AxHost.InvalidActiveXStateException("Calibrate", AxHost.ActiveXInvokeKind.MethodInvoke);
	        }
	        // The control's boolean result is returned unchanged; calibration progress and
	        // failures are also reported through OnCalibrationComplete and OnTipCalibError.
	        bool rtnVal = this.ocx.Calibrate(a_tip, a_check_calib, a_entity) ;
	        return rtnVal;
	    }


	    public virtual bool CalibrateWithController(CMMProtocolLib.CMMCNCController a_controller, PROBEDATABASELib.probeTip a_tip, bool a_check_calib, PWIMATHBOXLib.EntityFromPoints a_ent)
	    {
	        if( this.ocx == null) 
	        {
	            throw new AxHost.InvalidActiveXStateException("CalibrateWithController", AxHost.ActiveXInvokeKind.MethodInvoke);
	        }
	        bool rtnVal = this.ocx.CalibrateWithController(a_controller, a_tip, a_check_calib, a_ent) ;
	        return rtnVal;
	    }
	    public virtual void StopCalibration()
	    {
	        if( this.ocx == null) 
	        {
	            throw new AxHost.InvalidActiveXStateException("StopCalibration", AxHost.ActiveXInvokeKind.MethodInvoke);
	        }
	        this.ocx.StopCalibration();
	    }
	    /// <summary>
	    /// Any exception while creating the multicaster or the connection point is swallowed,
	    /// leaving the events unconnected.
	    /// </summary>
	    protected override void CreateSink() 
	    {
	        // Create a new instance of our event multicaster class.
	        try 
	        {
	            this.eventMulticaster = new AxpdcTipCalibEventMulticaster(this);
	            // Create a connection point, advise the object of our sink, and retrieve a cookie
	            // to identify the connection.
	            this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(PROBEDATABASECTRLLib._IpdcTipCalibEvents));
	        }
	        catch(System.Exception ) 
	        {
	        }
	    }
	    protected override void DetachSink() 
	    {
	        try 
	        {
	            // Any exception from Disconnect is swallowed, including the one thrown when
	            // CreateSink never set a cookie.
	            this.cookie.Disconnect();
	        }
	        catch(System.Exception ) 
	        {
	        }
	    }
	    protected override void AttachInterfaces() 
	    {
	        try 
	        {
	            // A failed cast is swallowed and leaves ocx null, so later calls throw
	            // InvalidActiveXStateException.
	            this.ocx = (PROBEDATABASECTRLLib.IpdcTipCalib) this.GetOcx();
	    
	        }
	        catch(System.Exception ) 
	        {
	        }
	    }
	    internal void RaiseOnOnCalibrationComplete(object sender, _IpdcTipCalibEvents_OnCalibrationCompleteEvent e)
	    { 
	        // Checking for null first means the event is only raised when at least one handler is
	        // subscribed.
	        if (OnCalibrationComplete != null)
		        OnCalibrationComplete(sender, e);
	    }

	    internal void RaiseOnOnTipCalibError(object sender, _IpdcTipCalibEvents_OnTipCalibErrorEvent e)
	    { 
	        if (OnTipCalibError != null)
		        OnTipCalibError(sender, e);
	    }
	}


	public class _IpdcTipCalibEvents_OnCalibrationCompleteEvent
	{
	    /// <summary>
	    /// The completion status is exposed as a public field that the constructor sets.
	    /// </summary>
	    public PROBEDATABASECTRLLib.pdc_TIP_CALIBRATION_STATUS a_complete_status;

	    public _IpdcTipCalibEvents_OnCalibrationCompleteEvent(PROBEDATABASECTRLLib.pdc_TIP_CALIBRATION_STATUS a_complete_status)
	    {
	        this.a_complete_status = a_complete_status;
	    }
	}

	public class _IpdcTipCalibEvents_OnTipCalibErrorEvent
	{
	    /// <summary>
	    /// The error text is exposed as a public field that the constructor sets.
	    /// </summary>
	    public string a_error_msg;

	    public _IpdcTipCalibEvents_OnTipCalibErrorEvent(string a_error_msg)
	    {
	        this.a_error_msg = a_error_msg;
	    }
	}
	[  
	    System.ComponentModel.DesignTimeVisible(true),
	    AxHost.ClsidAttribute("{81740007-bb7e-4b06-bccd-cd43aa405256}"),
	] 
	public class AxMachineCtrl2ComDlg : AxHost
	{
	    private PROBEDATABASELib.IMachineCtrl2ComDlg ocx ; 
	    public AxMachineCtrl2ComDlg() : base("81740007-bb7e-4b06-bccd-cd43aa405256")
	    {  
	    }
	    [   
	        System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden),
	        System.Runtime.InteropServices.DispId(1610743808)
	    ]
	    public virtual bool ManageLiveDatabase
	    {
	        // Both the getter and the setter throw when the interface is not attached, rather than
	        // falling back to a stored value.
	        get 
	        {
	            if( this.ocx == null) 
	            {
	                throw new AxHost.InvalidActiveXStateException("ManageLiveDatabase", AxHost.ActiveXInvokeKind.PropertyGet);
	            }
	            return this.ocx.ManageLiveDatabase ;
	        }
	        set 
	        {
	            if( this.ocx == null) 
	            {
	                throw new AxHost.InvalidActiveXStateException("ManageLiveDatabase", AxHost.ActiveXInvokeKind.PropertySet);
	            }
	            this.ocx.ManageLiveDatabase = value;
	        }
	    }
	    /// <summary>
	    /// This property is write-only and hidden from the property browser, so it can only be set
	    /// from code once the control is attached.
	    /// </summary>
	    [  
	        System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden),
	        System.Runtime.InteropServices.DispId(1610743811),
	        System.ComponentModel.Browsable(false)
	    ]
	    public virtual short VisualAppearance
	    {
	        set 
	        {
	            if( this.ocx == null) 
	            {
	                throw new AxHost.InvalidActiveXStateException("VisualAppearance", AxHost.ActiveXInvokeKind.PropertySet);
	            }
	            this.ocx.VisualAppearance = value;
	        }
	    }
	    public virtual void Show(CMMProtocolLib.CMMProtocol_dummy pProtocol)
	    {
	        if( this.ocx == null) 
	        {
	            throw new AxHost.InvalidActiveXStateException("Show", AxHost.ActiveXInvokeKind.MethodInvoke);
	        }
	        this.ocx.Show(pProtocol);
	    }
	    protected override void AttachInterfaces() 
	    {
	        try 
	        {
	            this.ocx = (PROBEDATABASELib.IMachineCtrl2ComDlg) this.GetOcx();
	    
	        }
	        catch(System.Exception ) 
	        {
	        }
	    }

	}
	[  
	    System.ComponentModel.DesignTimeVisible(true),
	    AxHost.ClsidAttribute("{93f1a083-7197-42c1-9f49-4628d5a34046}"),
	]
	public class AxChangeProbeItemDlg : AxHost
	{
	    private PROBEDATABASELib.IChangeProbeItemDlg ocx ; 
	    public AxChangeProbeItemDlg() : base("93f1a083-7197-42c1-9f49-4628d5a34046")
	    {  
	    }
	    /// <summary>
	    /// Because a_vcard is passed by ref, any change the control makes to it is returned to the
	    /// caller's variable.
	    /// </summary>
	    public virtual void Show(CMMProtocolLib.ISimpleProbeDatabase a_database, ref string a_vcard)
	    {
	        if( this.ocx == null) 
	        {
	            throw new AxHost.InvalidActiveXStateException("Show", AxHost.ActiveXInvokeKind.MethodInvoke);
	        }
	        this.ocx.Show(a_database, ref a_vcard);
	    }
	    protected override void AttachInterfaces() 
	    {
	        try 
	        {
	            // As with the other wrappers, a failed cast leaves ocx null, so Show will throw
	            // InvalidActiveXStateException.
	            this.ocx = (PROBEDATABASELib.IChangeProbeItemDlg) this.GetOcx();
	    
	        }
	        catch(System.Exception ) 
	        {
	        }
	    }

	}
}
