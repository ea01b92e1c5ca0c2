// Stand-in: a managed replacement for System.Windows.Forms.AxHost, whose Mono version hosts no ActiveX control
// (CreateHandle throws NotSupportedException, most members NotImplementedException). It mirrors the protected API
// the generated wrappers call (GetOcx, PropsValid, AttachInterfaces/CreateSink/DetachSink, the OLE colour, font and
// picture converters, ClsidAttribute, InvalidActiveXStateException, ActiveXInvokeKind, ConnectionPointCookie) and,
// instead of CoCreateInstance, finds a managed stand-in class carrying [Guid(clsid)] in the loaded assemblies, creates
// it and docks it inside itself when it is a Control.
// Use: a wrapper derives from it through a class named AxHost in the wrapper's own namespace
// (see Aliases/, e.g. `namespace AxToleranceBarCTRLLib { public abstract class AxHost : AxControls.ManagedAxHost {...} }`),
// so the wrapper's own `: AxHost`, `AxHost.ConnectionPointCookie`, ... bind to this class.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AxControls
{
    /// <summary>Event source of a stand-in control: the managed counterpart of a COM connection point.</summary>
    public interface IManagedConnectionPoint
    {
        int Advise(object sink);
        void Unadvise(int cookie);
    }

    [ToolboxItem(false)]
    public abstract class ManagedAxHost : Control, ISupportInitialize
    {
        [AttributeUsage(AttributeTargets.Class, Inherited = false)]
        public sealed class ClsidAttribute : Attribute
        {
            public ClsidAttribute(string clsid) { Value = clsid; }
            public string Value { get; }
        }

        public enum ActiveXInvokeKind { MethodInvoke, PropertyGet, PropertySet }

        public class InvalidActiveXStateException : Exception
        {
            public InvalidActiveXStateException(string name, ActiveXInvokeKind kind)
                : base(name + " (" + kind + "): the ActiveX control is not created") { }
        }

        /// <summary>Advises the sink on the stand-in; Disconnect unadvises it.</summary>
        public class ConnectionPointCookie
        {
            private IManagedConnectionPoint source;
            private int cookie;

            public ConnectionPointCookie(object source, object sink, Type eventInterface)
            {
                if (!(source is IManagedConnectionPoint) || !eventInterface.IsInstanceOfType(sink))
                    throw new ArgumentException("Cannot connect to " + eventInterface.Name);
                this.source = (IManagedConnectionPoint)source;
                cookie = this.source.Advise(sink);
            }

            public void Disconnect()
            {
                if (source == null) return;
                source.Unadvise(cookie);
                source = null;
            }
        }

        private readonly Guid clsid;
        private object instance;
        private AxHost.State ocxState;

        protected ManagedAxHost(string clsid)
        {
            this.clsid = new Guid(clsid);
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AxHost.State OcxState
        {
            get { return ocxState; }
            set { ocxState = value; }
        }

        /// <summary>Like AxHost, Enabled is virtual so a wrapper can forward it to the control.</summary>
        public new virtual bool Enabled
        {
            get { return base.Enabled; }
            set { base.Enabled = value; }
        }

        public void BeginInit() { }

        public void EndInit() { CreateOcx(); }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            CreateOcx();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && instance != null)
            {
                DetachSink();
                if (instance is IDisposable d) d.Dispose();
                instance = null;
            }
            base.Dispose(disposing);
        }

        /// <summary>Creates the stand-in control of this CLSID once, then attaches the wrapper to it.</summary>
        protected void CreateOcx()
        {
            if (instance != null) return;
            Type type = FindClass(clsid, GetType().Assembly);
            if (type == null) return;
            instance = Activator.CreateInstance(type);
            if (instance is Control c)
            {
                c.Dock = DockStyle.Fill;
                Controls.Add(c);
            }
            AttachInterfaces();
            CreateSink();
        }

        private static Type FindClass(Guid clsid, Assembly wrapper)
        {
            foreach (AssemblyName name in wrapper.GetReferencedAssemblies())
            {
                try { Assembly.Load(name); } catch (Exception) { }
            }
            foreach (Assembly a in AppDomain.CurrentDomain.GetAssemblies())
            {
                Type[] types;
                try { types = a.GetTypes(); } catch (ReflectionTypeLoadException ex) { types = ex.Types.Where(t => t != null).ToArray(); }
                foreach (Type t in types)
                {
                    if (t.IsClass && !t.IsAbstract && t.IsDefined(typeof(GuidAttribute), false) && t.GUID == clsid)
                        return t;
                }
            }
            return null;
        }

        public object GetOcx() { return instance; }

        protected bool PropsValid() { return instance != null; }

        protected virtual void AttachInterfaces() { }
        protected virtual void CreateSink() { }
        protected virtual void DetachSink() { }

        protected static Color GetColorFromOleColor(uint color) { return ColorTranslator.FromOle((int)color); }
        protected static uint GetOleColorFromColor(Color color) { return (uint)ColorTranslator.ToOle(color); }

        protected static object GetIFontFromFont(Font font) { return font == null ? null : new FontDisp(font); }
        protected static Font GetFontFromIFont(object font) { return (Font)(font as FontDisp)?.Font.Clone(); }
        protected static object GetIPictureFromPicture(Image image) { return image == null ? null : new PictureDisp(image); }
        protected static Image GetPictureFromIPicture(object picture) { return (picture as PictureDisp)?.Picture; }
    }

    /// <summary>Managed holder of a font passed as stdole.IFontDisp.</summary>
    public class FontDisp : stdole.IFontDisp
    {
        public FontDisp(Font font) { Font = font; }
        public Font Font { get; }
    }

    /// <summary>Managed holder of a picture passed as stdole.IPictureDisp.</summary>
    public class PictureDisp : stdole.IPictureDisp
    {
        public PictureDisp(Image picture) { Picture = picture; }
        public Image Picture { get; }
    }

    /// <summary>Base of the stand-in controls: keeps the advised sinks and hands focus to the hosting wrapper.</summary>
    public class ManagedOcx : Control, IManagedConnectionPoint
    {
        private readonly System.Collections.Generic.Dictionary<int, object> sinks = new System.Collections.Generic.Dictionary<int, object>();
        private int next;

        public ManagedOcx()
        {
            SetStyle(ControlStyles.Selectable, false);
            // Own ambient values: inherited ones would be asked of the hosting wrapper, which asks this control.
            ForeColor = SystemColors.ControlText;
            BackColor = SystemColors.Control;
            Font = Control.DefaultFont;
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
        }

        public int Advise(object sink) { sinks[++next] = sink; return next; }
        public void Unadvise(int cookie) { sinks.Remove(cookie); }

        protected void Fire<T>(Action<T> call)
        {
            foreach (object s in sinks.Values.ToArray())
                if (s is T t) call(t);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            Parent?.Focus();
            base.OnMouseDown(e);
        }

        protected static Color FromOle(uint c) { return ColorTranslator.FromOle((int)c); }
        protected static uint ToOle(Color c) { return (uint)ColorTranslator.ToOle(c); }
    }
}

namespace stdole
{
    // Stand-in declarations of the OLE font and picture interfaces (managed holders are AxControls.FontDisp/PictureDisp).
    public interface IFontDisp { }
    public interface IPictureDisp { }
}
