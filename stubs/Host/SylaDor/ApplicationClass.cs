// Host stand-in: the one shared host Application. Every route reaches the same state: New SylaDor.Application
// (CoClass), CreateObject("SylaDor.Application") (ProgId), GetObject (stubs/VB/HostGetObject.vb) and
// AddInManager.Application all give an ApplicationClass whose members read one static state.
// The edition (ProductType) is the standard one and the CMM protocol name carries no product code; only a
// test's own call (SetProductTypeForTest / SetProtocolNameForTest) changes them. SYLADOR_DOCUMENT names a
// document file (format: DocumentFile.cs) that is opened at start.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;

namespace SylaDor
{
    [ProgId("SylaDor.Application"), ComVisible(true)]
    public class ApplicationClass : Application
    {
        /// The host's command "play the sequence": measures every item of the active document.
        public const int CommandMeasureAll = 35005;

        private static readonly object s_lock = new object();
        private static ApplicationClass s_instance;
        private static DocumentsClass s_documents;
        private static PWICOMMANDBARSLib.CommandBarsClass s_commandBars;
        private static CMMDRIVER3Lib.CMMDriverClass s_driver;
        private static lcnProductType s_productType = lcnProductType.lcnPRODUCT_TYPE_STANDARD;
        private static bool s_visible = true;
        private static bool s_delayInspection;
        private static readonly List<int> s_executedCommands = new List<int>();

        private static _IApplicationEvents_DocumentActivateEventHandler s_documentActivate;
        private static _IApplicationEvents_DocumentDeactivateEventHandler s_documentDeactivate;
        private static _IApplicationEvents_DocumentOpenEventHandler s_documentOpen;
        private static _IApplicationEvents_NewDocumentEventHandler s_newDocument;
        private static _IApplicationEvents_DocumentBeforeCloseEventHandler s_documentBeforeClose;
        private static _IApplicationEvents_ApplicationBeforeCloseEventHandler s_applicationBeforeClose;
        private static _IApplicationEvents_CMMConnectionAboutToChangeEventHandler s_cmmConnectionAboutToChange;
        private static _IApplicationEvents_OnActiveItemChangeEventHandler s_onActiveItemChange;

        public ApplicationClass()
        {
            Start();
        }

        /// The shared application, started on first use.
        public static ApplicationClass Instance
        {
            get { Start(); return s_instance; }
        }

        private static void Start()
        {
            lock (s_lock)
            {
                if (s_documents != null) return;
                s_documents = new DocumentsClass();
                s_commandBars = new PWICOMMANDBARSLib.CommandBarsClass();
                s_driver = new CMMDRIVER3Lib.CMMDriverClass();
                s_instance = new ApplicationClass();
            }
            string start = Environment.GetEnvironmentVariable("SYLADOR_DOCUMENT");
            if (!string.IsNullOrEmpty(start) && File.Exists(start))
                s_documents.Open(start);
        }

        /// Only a test's own call may set the edition.
        public static void SetProductTypeForTest(lcnProductType productType) { s_productType = productType; }

        /// Only a test's own call may set the CMM protocol name.
        public static void SetProtocolNameForTest(string protocolName) { CMMDRIVER3Lib.CMMDriverClass.s_protocolName = protocolName; }

        /// Closes every document and removes every command bar, as a fresh start of the host.
        public static void ResetForTest()
        {
            Start();
            foreach (var d in s_documents.All.ToArray()) d.CloseWithoutEvents();
            foreach (var b in s_commandBars.Bars.ToArray()) b.Delete();
            s_executedCommands.Clear();
            s_productType = lcnProductType.lcnPRODUCT_TYPE_STANDARD;
            CMMDRIVER3Lib.CMMDriverClass.s_protocolName = "Stand-in simulator";
        }

        /// The command ids the parts asked the host to run, in order.
        public static IList<int> ExecutedCommands => s_executedCommands.AsReadOnly();

        public Application Application => this;
        public Document ActiveDocument => s_documents.Active;
        public measure ActiveMeasure => s_documents.Active?.ActiveMeasure;
        public Documents Documents => s_documents;
        public bool Visible { get => s_visible; set => s_visible = value; }
        public bool DelayInspection { get => s_delayInspection; set => s_delayInspection = value; }
        public lcnProductType ProductType => s_productType;
        public int YearNumber => 2023;
        public string path => AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\');
        public string Locale => "English (United States)";
        public PWICOMMANDBARSLib.CommandBars CommandBars => s_commandBars;
        public CMMDRIVER3Lib.CMMDriver CMMDriver => s_driver;

        /// Runs a host command. The stand-in knows "play the sequence" (35005): every item of the active
        /// document is measured in the active measure. Other ids are recorded and do nothing.
        public void ExecuteCommandID(int id)
        {
            s_executedCommands.Add(id);
            if (id == CommandMeasureAll)
                s_documents.Active?.MeasureAll(s_documents.Active.ActiveMeasure);
        }

        /// Creates a class by its ProgId attribute or full name, from the loaded assemblies or the
        /// assemblies beside the program.
        public object CreateLocalObject(string progId)
        {
            Type t = FindType(progId);
            if (t == null)
                throw new COMException("Cannot create object " + progId, unchecked((int)0x800401F3));
            return Activator.CreateInstance(t);
        }

        internal static Type FindType(string progId)
        {
            Type found = FindIn(AppDomain.CurrentDomain.GetAssemblies(), progId);
            if (found != null) return found;
            var loaded = new List<Assembly>();
            foreach (string dll in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll"))
            {
                try { loaded.Add(Assembly.LoadFrom(dll)); } catch (Exception) { }
            }
            return FindIn(loaded, progId);
        }

        private static Type FindIn(IEnumerable<Assembly> assemblies, string progId)
        {
            foreach (Assembly a in assemblies)
            {
                Type[] types;
                try { types = a.GetTypes(); } catch (ReflectionTypeLoadException e) { types = e.Types.Where(x => x != null).ToArray(); }
                foreach (Type t in types)
                {
                    if (!t.IsClass || t.IsAbstract) continue;
                    var attr = (ProgIdAttribute)Attribute.GetCustomAttribute(t, typeof(ProgIdAttribute), false);
                    if ((attr != null && string.Equals(attr.Value, progId, StringComparison.OrdinalIgnoreCase)) ||
                        string.Equals(t.FullName, progId, StringComparison.OrdinalIgnoreCase))
                        return t;
                }
            }
            return null;
        }

        /// Text of the host's string resources; the stand-in holds none, so every id reads empty.
        public string ResourceStringById(int id) => "";

        // Events: every ApplicationClass object shares one set of handlers.
        public event _IApplicationEvents_DocumentActivateEventHandler DocumentActivate { add { s_documentActivate += value; } remove { s_documentActivate -= value; } }
        public event _IApplicationEvents_DocumentDeactivateEventHandler DocumentDeactivate { add { s_documentDeactivate += value; } remove { s_documentDeactivate -= value; } }
        public event _IApplicationEvents_DocumentOpenEventHandler DocumentOpen { add { s_documentOpen += value; } remove { s_documentOpen -= value; } }
        public event _IApplicationEvents_NewDocumentEventHandler NewDocument { add { s_newDocument += value; } remove { s_newDocument -= value; } }
        public event _IApplicationEvents_DocumentBeforeCloseEventHandler DocumentBeforeClose { add { s_documentBeforeClose += value; } remove { s_documentBeforeClose -= value; } }
        public event _IApplicationEvents_ApplicationBeforeCloseEventHandler ApplicationBeforeClose { add { s_applicationBeforeClose += value; } remove { s_applicationBeforeClose -= value; } }
        public event _IApplicationEvents_CMMConnectionAboutToChangeEventHandler CMMConnectionAboutToChange { add { s_cmmConnectionAboutToChange += value; } remove { s_cmmConnectionAboutToChange -= value; } }
        public event _IApplicationEvents_OnActiveItemChangeEventHandler OnActiveItemChange { add { s_onActiveItemChange += value; } remove { s_onActiveItemChange -= value; } }

        internal static void RaiseDocumentActivate(Document d) => s_documentActivate?.Invoke(d);
        internal static void RaiseDocumentDeactivate(Document d) => s_documentDeactivate?.Invoke(d);
        internal static void RaiseDocumentOpen(Document d) => s_documentOpen?.Invoke(d);
        internal static void RaiseNewDocument(Document d) => s_newDocument?.Invoke(d);
        internal static void RaiseOnActiveItemChange(ISequenceItem item) => s_onActiveItemChange?.Invoke(item);

        internal static bool RaiseDocumentBeforeClose(Document d)
        {
            bool cancel = false;
            s_documentBeforeClose?.Invoke(d, ref cancel);
            return !cancel;
        }

        /// Asks the listeners before the CMM connection changes; false when one refuses.
        internal bool RaiseCMMConnectionAboutToChange(bool connected)
        {
            bool accepted = true;
            s_cmmConnectionAboutToChange?.Invoke(connected, ref accepted);
            return accepted;
        }

        /// The host being closed: asks the listeners, then closes the documents. False when refused.
        public bool Quit()
        {
            bool accepted = true;
            s_applicationBeforeClose?.Invoke(ref accepted);
            if (accepted)
                foreach (var d in s_documents.All.ToArray()) d.Close(false);
            return accepted;
        }
    }
}
