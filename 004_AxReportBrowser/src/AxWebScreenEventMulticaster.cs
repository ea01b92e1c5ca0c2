/*
 * Receives callbacks from the report control through the _IWebScreenEvents interface and forwards
 * each one to the AxWebScreen wrapper it was built with. Each handler that takes an argument wraps
 * the incoming object in its own event-argument class, then calls the wrapper's matching Raise
 * method. The two handlers with no argument build a plain EventArgs instead. The wrapper is passed
 * as sender, so subscribers see the control they attached to. The only state is the wrapper
 * reference from the constructor; if it is null, every handler throws.
 */
using System;
using System.Runtime.InteropServices;
using MSXML2;
using ReportBrowser;

namespace AxReportBrowser
{
    /*
		Accepts events from the ActiveX control, repackages them as .NET events, and raises the events out through the wrapper.
	*/
	[ClassInterface(ClassInterfaceType.None)]
	public class AxWebScreenEventMulticaster : _IWebScreenEvents
	{
		
		/// <summary>
		/// Target of every forwarded event, and also the sender argument of each Raise call.
		/// </summary>
		private AxWebScreen parent;
		
		/// <summary>
		/// The wrapper is stored without checks, and all later callbacks use it.
		/// </summary>
		public AxWebScreenEventMulticaster(AxWebScreen parent)
		{
			this.parent = parent;
		}
		
		public virtual void ReportCompleted()
		{
			
			// This callback carries no data, so an empty EventArgs goes out in place of a payload.
			System.EventArgs e = new System.EventArgs();
			
			this.parent.RaiseOnReportCompleted(this.parent, e);
		}
		
		public virtual void OnMouseLClick(object a_event)
		{
			// The raw object from the control goes unchanged into the argument class; each handler
			// below repeats this wrap-then-raise pattern.
			_IWebScreenEvents_OnMouseLClickEvent e = new _IWebScreenEvents_OnMouseLClickEvent(a_event);
			
			this.parent.RaiseOnOnMouseLClick(this.parent, e);
		}
		
		public virtual void OnMouseRClick(object a_event)
		{
			_IWebScreenEvents_OnMouseRClickEvent e = new _IWebScreenEvents_OnMouseRClickEvent(a_event);
			
			this.parent.RaiseOnOnMouseRClick(this.parent, e);
		}
		
		public virtual void OnMouseDown(object a_event)
		{
			_IWebScreenEvents_OnMouseDownEvent e = new _IWebScreenEvents_OnMouseDownEvent(a_event);
			
			this.parent.RaiseOnOnMouseDown(this.parent, e);
		}
		
		public virtual void OnMouseUp(object a_event)
		{
			_IWebScreenEvents_OnMouseUpEvent e = new _IWebScreenEvents_OnMouseUpEvent(a_event);
			
			this.parent.RaiseOnOnMouseUp(this.parent, e);
		}
		
		public virtual void OnScroll(object a_event)
		{
			_IWebScreenEvents_OnScrollEvent e = new _IWebScreenEvents_OnScrollEvent(a_event);
			
			this.parent.RaiseOnOnScroll(this.parent, e);
		}
		
		public virtual void OnResize(object a_event)
		{
			_IWebScreenEvents_OnResizeEvent e = new _IWebScreenEvents_OnResizeEvent(a_event);
			
			this.parent.RaiseOnOnResize(this.parent, e);
		}
		
		public virtual void OnDoubleClick(object a_event)
		{
			_IWebScreenEvents_OnDoubleClickEvent e = new _IWebScreenEvents_OnDoubleClickEvent(a_event);
			
			this.parent.RaiseOnOnDoubleClick(this.parent, e);
		}
		
		public virtual void OnMouseOver(object a_event)
		{
			_IWebScreenEvents_OnMouseOverEvent e = new _IWebScreenEvents_OnMouseOverEvent(a_event);
			
			this.parent.RaiseOnOnMouseOver(this.parent, e);
		}
		
		public virtual void OnMouseMove(object a_event)
		{
			_IWebScreenEvents_OnMouseMoveEvent e = new _IWebScreenEvents_OnMouseMoveEvent(a_event);
			
			this.parent.RaiseOnOnMouseMove(this.parent, e);
		}
		
		public virtual void OnKeyDown(object a_event)
		{
			_IWebScreenEvents_OnKeyDownEvent e = new _IWebScreenEvents_OnKeyDownEvent(a_event);
			
			this.parent.RaiseOnOnKeyDown(this.parent, e);
		}
		
		public virtual void OnKeyPress(object a_event)
		{
			_IWebScreenEvents_OnKeyPressEvent e = new _IWebScreenEvents_OnKeyPressEvent(a_event);
			
			this.parent.RaiseOnOnKeyPress(this.parent, e);
		}
		
		public virtual void OnKeyUp(object a_event)
		{
			_IWebScreenEvents_OnKeyUpEvent e = new _IWebScreenEvents_OnKeyUpEvent(a_event);
			
			this.parent.RaiseOnOnKeyUp(this.parent, e);
		}
		
		public virtual void OnReportGenerationStarted()
		{
			
			// Like ReportCompleted, this callback has no argument and raises with an empty
			// EventArgs.
			System.EventArgs e = new System.EventArgs();
			
			this.parent.RaiseOnOnReportGenerationStarted(this.parent, e);
		}
	}
}
