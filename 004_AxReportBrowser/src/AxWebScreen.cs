/*
 * Hosts the report browser ActiveX control. Each property and RefreshReport goes through Ocx,
 * which throws InvalidActiveXStateException with the member's name and access kind until
 * AttachInterfaces has stored the control's IWebScreen interface. Events arrive from
 * AxWebScreenEventMulticaster, which CreateSink connects, and each internal RaiseOn method passes
 * them to its public event. View chooses the window that Controls, ControlRemoved, CreateGraphics
 * and Refresh act on: the control object when it is a Windows Forms Control, otherwise the wrapper
 * itself.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace AxReportBrowser
{
    /// <summary>
    /// Wrapper of the report browser control: properties and RefreshReport go to the control, its events come back
    /// through AxWebScreenEventMulticaster. Child controls, drawing and refresh go to the hosted control's window, so
    /// that what a caller places or draws on the wrapper lies over the rendered report.
    /// </summary>
    [AxHost.Clsid("{8a0c5b6e-2f4d-4e71-9b3a-1d6c7e8f9a20}")]
    public class AxWebScreen : AxHost
    {
        /// <summary>
        /// Set only by AttachInterfaces, and read through Ocx by every property and by
        /// RefreshReport.
        /// </summary>
        private ReportBrowser.IWebScreen ocx;

        private AxWebScreenEventMulticaster eventMulticaster;

        private AxHost.ConnectionPointCookie cookie;

        public AxWebScreen() : base("8a0c5b6e-2f4d-4e71-9b3a-1d6c7e8f9a20")
        {
        }

        public event EventHandler ReportCompleted;
        public event _IWebScreenEvents_OnMouseLClickEventHandler OnMouseLClick;
        public event _IWebScreenEvents_OnMouseRClickEventHandler OnMouseRClick;
        /// <summary>
        /// The new modifier is needed because Control already has protected methods named
        /// OnMouseDown, OnMouseUp, OnResize, OnDoubleClick, OnMouseMove, OnKeyDown, OnKeyPress and
        /// OnKeyUp, and these events hide those names.
        /// </summary>
        public new event _IWebScreenEvents_OnMouseDownEventHandler OnMouseDown;
        public new event _IWebScreenEvents_OnMouseUpEventHandler OnMouseUp;
        public event _IWebScreenEvents_OnScrollEventHandler OnScroll;
        public new event _IWebScreenEvents_OnResizeEventHandler OnResize;
        public new event _IWebScreenEvents_OnDoubleClickEventHandler OnDoubleClick;
        public event _IWebScreenEvents_OnMouseOverEventHandler OnMouseOver;
        public new event _IWebScreenEvents_OnMouseMoveEventHandler OnMouseMove;
        public new event _IWebScreenEvents_OnKeyDownEventHandler OnKeyDown;
        public new event _IWebScreenEvents_OnKeyPressEventHandler OnKeyPress;
        public new event _IWebScreenEvents_OnKeyUpEventHandler OnKeyUp;
        public event EventHandler OnReportGenerationStarted;

        /// <summary>
        /// Holds the null check shared by every member. The name and kind go into the exception so
        /// the caller sees which access failed, for example ("Editing", PropertySet) for a write to
        /// Editing.
        /// </summary>
        private ReportBrowser.IWebScreen Ocx(string name, ActiveXInvokeKind kind)
        {
            if (ocx == null)
                throw new InvalidActiveXStateException(name, kind);
            return ocx;
        }

        public virtual ReportBrowser.rbTemplatesManager templatesManager
        {
            get { return Ocx("templatesManager", ActiveXInvokeKind.PropertyGet).templatesManager; }
            set { Ocx("templatesManager", ActiveXInvokeKind.PropertySet).templatesManager = value; }
        }

        public virtual bool Editing
        {
            get { return Ocx("Editing", ActiveXInvokeKind.PropertyGet).Editing; }
            set { Ocx("Editing", ActiveXInvokeKind.PropertySet).Editing = value; }
        }

        public virtual string ReportConfigName
        {
            get { return Ocx("ReportConfigName", ActiveXInvokeKind.PropertyGet).ReportConfigName; }
            set { Ocx("ReportConfigName", ActiveXInvokeKind.PropertySet).ReportConfigName = value; }
        }

        public virtual MSXML2.IXMLDOMNode PIXmlDocument
        {
            // The control's value is cast to IXMLDOMNode on read, so a value of any other type
            // makes the cast throw InvalidCastException.
            get { return (MSXML2.IXMLDOMNode)Ocx("PIXmlDocument", ActiveXInvokeKind.PropertyGet).PIXmlDocument; }
            set { Ocx("PIXmlDocument", ActiveXInvokeKind.PropertySet).PIXmlDocument = value; }
        }

        public virtual object PIDocument
        {
            get { return Ocx("PIDocument", ActiveXInvokeKind.PropertyGet).PIDocument; }
            set { Ocx("PIDocument", ActiveXInvokeKind.PropertySet).PIDocument = value; }
        }

        public virtual string RegistrySettingsPath
        {
            get { return Ocx("RegistrySettingsPath", ActiveXInvokeKind.PropertyGet).RegistrySettingsPath; }
            set { Ocx("RegistrySettingsPath", ActiveXInvokeKind.PropertySet).RegistrySettingsPath = value; }
        }

        public virtual ReportBrowser.IrbDHTMLBridge DHTMLBridge
        {
            get { return Ocx("DHTMLBridge", ActiveXInvokeKind.PropertyGet).DHTMLBridge; }
        }

        public virtual void RefreshReport()
        {
            Ocx("RefreshReport", ActiveXInvokeKind.MethodInvoke).RefreshReport();
        }

        /// <summary>
        /// GetOcx is called on each access, so the choice follows the current control object. The
        /// as cast gives null for an object that is not a Control, and ?? then falls back to the
        /// wrapper.
        /// </summary>
        private Control View { get { return GetOcx() as Control ?? this; } }

        /// <summary>
        /// These members are hidden with new, so code that reaches the wrapper through a Control or
        /// AxHost reference gets the base members instead.
        /// </summary>
        public new Control.ControlCollection Controls { get { return View == this ? base.Controls : View.Controls; } }

        /// <summary>
        /// Add and remove each ask View again, so a handler is removed from the control it was
        /// added to only while View gives the same answer.
        /// </summary>
        public new event ControlEventHandler ControlRemoved
        {
            add { if (View == this) base.ControlRemoved += value; else View.ControlRemoved += value; }
            remove { if (View == this) base.ControlRemoved -= value; else View.ControlRemoved -= value; }
        }

        /// <summary>
        /// When the view is a separate control, this Graphics draws on the view's window.
        /// </summary>
        public new Graphics CreateGraphics() { return View == this ? base.CreateGraphics() : View.CreateGraphics(); }

        public override void Refresh()
        {
            // The wrapper is refreshed first in every case. The view is refreshed only when it is
            // a separate control, so the same window is not refreshed twice.
            base.Refresh();
            if (View != this) View.Refresh();
        }

        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxWebScreenEventMulticaster(this);
                // A failure here is caught and ignored, and the wrapper then raises none of its
                // events.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(ReportBrowser._IWebScreenEvents));
            }
            catch (Exception)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                // cookie is null if CreateSink failed, and the catch absorbs the resulting
                // exception.
                this.cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                // If the control does not implement IWebScreen, the cast fails and ocx stays null,
                // so every member keeps throwing through Ocx.
                this.ocx = ((ReportBrowser.IWebScreen)(this.GetOcx()));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Each RaiseOn method reads its event once through ?. and invokes it only when a handler
        /// is attached; the multicaster calls these methods.
        /// </summary>
        internal void RaiseOnReportCompleted(object sender, EventArgs e) { ReportCompleted?.Invoke(sender, e); }
        internal void RaiseOnOnMouseLClick(object sender, _IWebScreenEvents_OnMouseLClickEvent e) { OnMouseLClick?.Invoke(sender, e); }
        internal void RaiseOnOnMouseRClick(object sender, _IWebScreenEvents_OnMouseRClickEvent e) { OnMouseRClick?.Invoke(sender, e); }
        internal void RaiseOnOnMouseDown(object sender, _IWebScreenEvents_OnMouseDownEvent e) { OnMouseDown?.Invoke(sender, e); }
        internal void RaiseOnOnMouseUp(object sender, _IWebScreenEvents_OnMouseUpEvent e) { OnMouseUp?.Invoke(sender, e); }
        internal void RaiseOnOnScroll(object sender, _IWebScreenEvents_OnScrollEvent e) { OnScroll?.Invoke(sender, e); }
        internal void RaiseOnOnResize(object sender, _IWebScreenEvents_OnResizeEvent e) { OnResize?.Invoke(sender, e); }
        internal void RaiseOnOnDoubleClick(object sender, _IWebScreenEvents_OnDoubleClickEvent e) { OnDoubleClick?.Invoke(sender, e); }
        internal void RaiseOnOnMouseOver(object sender, _IWebScreenEvents_OnMouseOverEvent e) { OnMouseOver?.Invoke(sender, e); }
        internal void RaiseOnOnMouseMove(object sender, _IWebScreenEvents_OnMouseMoveEvent e) { OnMouseMove?.Invoke(sender, e); }
        internal void RaiseOnOnKeyDown(object sender, _IWebScreenEvents_OnKeyDownEvent e) { OnKeyDown?.Invoke(sender, e); }
        internal void RaiseOnOnKeyPress(object sender, _IWebScreenEvents_OnKeyPressEvent e) { OnKeyPress?.Invoke(sender, e); }
        internal void RaiseOnOnKeyUp(object sender, _IWebScreenEvents_OnKeyUpEvent e) { OnKeyUp?.Invoke(sender, e); }
        internal void RaiseOnOnReportGenerationStarted(object sender, EventArgs e) { OnReportGenerationStarted?.Invoke(sender, e); }
    }
}
