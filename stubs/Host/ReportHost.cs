// Host stand-in (outside code): the declarations of the report engine's type library (ReportBrowser) and of the
// host's lifetime manager (PILifeTimeManager), compiled into the one interop assembly. The report renderer that
// implements IWebScreen and IrbDHTMLBridge is in stubs/ReportBrowser; the lifetime manager hands on to the shared
// host stand-in application.
using System;
using System.IO;
using System.Runtime.InteropServices;

namespace ReportBrowser
{
    /// <summary>Events of the report control (its connection point).</summary>
    public interface _IWebScreenEvents
    {
        void ReportCompleted();
        void OnMouseLClick(object a_event);
        void OnMouseRClick(object a_event);
        void OnMouseDown(object a_event);
        void OnMouseUp(object a_event);
        void OnScroll(object a_event);
        void OnResize(object a_event);
        void OnDoubleClick(object a_event);
        void OnMouseOver(object a_event);
        void OnMouseMove(object a_event);
        void OnKeyDown(object a_event);
        void OnKeyPress(object a_event);
        void OnKeyUp(object a_event);
        void OnReportGenerationStarted();
    }

    /// <summary>The report control: renders the template named by ReportConfigName with the XML data.</summary>
    public interface IWebScreen
    {
        rbTemplatesManager templatesManager { get; set; }
        bool Editing { get; set; }
        string ReportConfigName { get; set; }
        /// <summary>An MSXML node holding the inspection's XMLOutput.</summary>
        object PIXmlDocument { get; set; }
        object PIDocument { get; set; }
        string RegistrySettingsPath { get; set; }
        IrbDHTMLBridge DHTMLBridge { get; }
        void RefreshReport();
    }

    /// <summary>Access to the rendered document and the template files behind it.</summary>
    public interface IrbDHTMLBridge
    {
        /// <summary>The rendered page, an mshtml IHTMLDocument2.</summary>
        object ReportDocument { get; }
        object ReportCustomiserEngine { get; }
        string tm_locate_file(string a_relative);
        void tm_saveTemplate(string a_area_name, string a_html, object a_reserved);
        object tm_getConfig(string a_key, object a_reserved);
    }

    /// <summary>Central access to template files.</summary>
    public interface rbTemplatesManager
    {
        string LocateFile(string a_template_dir, string a_relative);
    }

    public class rbTemplatesManagerClass : rbTemplatesManager
    {
        /// <summary>A rooted path is kept; a relative one is taken from the template folder.</summary>
        public string LocateFile(string a_template_dir, string a_relative)
        {
            if (string.IsNullOrEmpty(a_relative))
                return a_template_dir;
            string path = a_relative.Replace('\\', Path.DirectorySeparatorChar);
            if (!Path.IsPathRooted(path))
                path = Path.Combine(a_template_dir, path);
            return Path.GetFullPath(path);
        }
    }
}

namespace PILifeTimeManager
{
    public interface IManager
    {
        bool IsRunning { get; }
        bool IsZombie { get; }
        string DefaultRegistryPath { get; }
        IApplication GetApplication(bool a_start);
    }

    public interface Manager : IManager { }

    public interface ICVRImageKeeper
    {
        void GenerateImages();
    }

    public interface IPIDocument
    {
        string Name { get; }
        object ActiveMeasure { get; }
        ICVRImageKeeper CVRImageKeeper { get; }
        void XMLOutput(ref object a_node, int a_options, object a_measure);
    }

    public interface IApplication
    {
        IPIDocument ActiveDocument { get; }
        object CreateLocalObject(string a_prog_id);
    }

    /// <summary>
    /// The lifetime manager of the host stand-in. The host counts as running once a program asked to start it
    /// (GetApplication(true)) or when SYLADOR_DOCUMENT names the document the stand-in opens at start.
    /// </summary>
    public class ManagerClass : Manager
    {
        private static bool s_started;

        public bool IsRunning
        {
            get { return s_started || !string.IsNullOrEmpty(Environment.GetEnvironmentVariable("SYLADOR_DOCUMENT")); }
        }

        public bool IsZombie { get { return false; } }

        public string DefaultRegistryPath { get { return @"Software\Veltelio\SylaDor"; } }

        public IApplication GetApplication(bool a_start)
        {
            if (!IsRunning && !a_start)
                return null;
            s_started = true;
            return new PIApplication(SylaDor.ApplicationClass.Instance);
        }
    }

    /// <summary>Hands on to the shared host application.</summary>
    public class PIApplication : IApplication
    {
        private readonly SylaDor.Application m_app;

        public PIApplication(SylaDor.Application a_app) { m_app = a_app; }

        public IPIDocument ActiveDocument
        {
            get { return m_app.ActiveDocument == null ? null : new PIDocument(m_app.ActiveDocument); }
        }

        public object CreateLocalObject(string a_prog_id) { return m_app.CreateLocalObject(a_prog_id); }
    }

    /// <summary>
    /// Hands on to a host document. XMLOutput writes one root element (Inspection, with the document name) into
    /// the given node and the host's item output under it; a dispatch wrapper around the node is taken off first.
    /// </summary>
    public class PIDocument : IPIDocument, ICVRImageKeeper
    {
        private readonly SylaDor.Document m_doc;

        public PIDocument(SylaDor.Document a_doc) { m_doc = a_doc; }

        public string Name { get { return m_doc.Name; } }
        public object ActiveMeasure { get { return m_doc.ActiveMeasure; } }
        public ICVRImageKeeper CVRImageKeeper { get { return this; } }

        /// <summary>The stand-in host has no CAD views, so there are no view images to render.</summary>
        public void GenerateImages() { }

        public void XMLOutput(ref object a_node, int a_options, object a_measure)
        {
            object target = a_node is DispatchWrapper wrapper ? wrapper.WrappedObject : a_node;
            System.Xml.XmlNode node = target as System.Xml.XmlNode
                ?? target?.GetType().GetProperty("XmlNode")?.GetValue(target, null) as System.Xml.XmlNode;
            if (node == null)
                throw new COMException("XMLOutput needs an XML node");
            System.Xml.XmlDocument owner = node as System.Xml.XmlDocument ?? node.OwnerDocument;
            System.Xml.XmlElement root = owner.CreateElement("Inspection");
            root.SetAttribute("DocumentName", m_doc.Name);
            node.AppendChild(root);
            m_doc.XMLOutput(root, (a_options & 16) != 0 ? 2 : 1, a_measure);
        }
    }
}
