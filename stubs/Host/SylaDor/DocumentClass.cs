// Host stand-in: the host's documents. A document holds measures, a tree of sequence items (groups hold
// items) and its settings; it is read from and written to the stand-in's plain document file (DocumentFile.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using PWIMATHBOXLib;

namespace SylaDor
{
    public class DocumentsClass : Documents
    {
        private readonly List<DocumentClass> m_docs = new List<DocumentClass>();
        private DocumentClass m_active;

        internal IList<DocumentClass> All => m_docs;
        internal DocumentClass Active => m_active;

        public int Count => m_docs.Count;

        public Document this[object index]
        {
            get
            {
                if (index is string name)
                    return m_docs.FirstOrDefault(d => d.Name == name || d.FullPathName == name) ?? throw new COMException("No document " + name, unchecked((int)0x8002000B));
                int i = Convert.ToInt32(index);
                if (i < 1 || i > m_docs.Count) throw new COMException("Invalid index", unchecked((int)0x8002000B));
                return m_docs[i - 1];
            }
        }

        public Document Add()
        {
            var doc = new DocumentClass(this);
            doc.Name = "Document" + (m_docs.Count + 1);
            doc.AddMeasure();
            m_docs.Add(doc);
            ApplicationClass.RaiseNewDocument(doc);
            Activate(doc);
            return doc;
        }

        /// Opens a document file; a document already open under that path is activated instead.
        public Document Open(string path, bool readOnly = false)
        {
            string full = Path.GetFullPath(DocumentFile.LocalPath(path));
            var open = m_docs.FirstOrDefault(d => d.FullPathName == full);
            if (open != null) { Activate(open); return open; }
            if (!File.Exists(full))
                throw new COMException("Cannot open " + path, unchecked((int)0x80030002));
            var doc = new DocumentClass(this);
            DocumentFile.Read(doc, full);
            doc.ReadOnly = readOnly;
            doc.Saved = true;
            m_docs.Add(doc);
            ApplicationClass.RaiseDocumentOpen(doc);
            Activate(doc);
            return doc;
        }

        /// Closes every document.
        public void Close()
        {
            foreach (var d in m_docs.ToArray()) d.Close(false);
        }

        internal void Activate(DocumentClass doc)
        {
            if (m_active == doc) return;
            if (m_active != null) ApplicationClass.RaiseDocumentDeactivate(m_active);
            m_active = doc;
            if (doc != null) ApplicationClass.RaiseDocumentActivate(doc);
        }

        internal void Remove(DocumentClass doc)
        {
            m_docs.Remove(doc);
            if (m_active == doc)
            {
                m_active = null;
                Activate(m_docs.LastOrDefault());
            }
        }

        public IEnumerator GetEnumerator() => m_docs.ToArray().GetEnumerator();
    }

    public class DocumentClass : Document
    {
        private readonly DocumentsClass m_owner;
        private readonly MeasuresClass m_measures;
        private readonly SequenceItemsClass m_items;
        private MeasureClass m_activeMeasure;
        private ISequenceItem m_activeItem;
        private PWI_Units m_units = PWI_Units.units_MILLIMETRES;
        private int m_nextUniqueId = 1;

        public DocumentClass(DocumentsClass owner)
        {
            m_owner = owner;
            m_measures = new MeasuresClass(this);
            m_items = new SequenceItemsClass(this, null);
            NumberOfDigits = 4;
            NumberOfDigitsAngle = 2;
            NumberOfDigitsNeutral = 4;
        }

        public event _IDocumentEvents_OnActiveItemChangeEventHandler OnActiveItemChange;
        public event _IDocumentEvents_OnUnitChangeEventHandler OnUnitChange;

        public string Name { get; set; }
        public string FullPathName { get; set; } = "";
        public bool ReadOnly { get; set; }
        public Application Application => ApplicationClass.Instance;
        public Measures Measures => m_measures;
        internal MeasuresClass MeasureList => m_measures;
        public SequenceItems SequenceItems => m_items;
        internal SequenceItemsClass Items => m_items;
        public bool Saved { get; set; }
        public int NumberOfDigits { get; set; }
        public int NumberOfDigitsAngle { get; set; }
        public int NumberOfDigitsNeutral { get; set; }
        public bool ConnectedState { get; set; }
        public bool ProbePathVerificationMode { get; set; }
        public bool AdjustAngles { get; set; }
        public bool ShowAnglesWithMinutes { get; set; }
        public PWI_GridMode GridMode { get; set; }
        public PWI_PROBE_PATH_VISIBILITY ProbePathVisibility { get; set; }
        public object Simulator { get; } = new SimulatorClass();
        public object PCSDatum { get; } = new PCSDatumClass();
        public ReportVariables ReportVariables { get; } = new ReportVariablesClass();
        public CADFiles CADFiles { get; } = new CADFilesClass();
        public DynamicPoints DynamicPoints { get; } = new DynamicPointsClass();
        public FeatureTab FeatureTab { get; } = new FeatureTabClass();
        public ISequenceGroup ActiveGroup { get; set; }

        public PWI_Units Units
        {
            get => m_units;
            set
            {
                if (m_units == value) return;
                m_units = value;
                OnUnitChange?.Invoke(value);
            }
        }

        public measure ActiveMeasure
        {
            get => m_activeMeasure;
            set => m_activeMeasure = (MeasureClass)value;
        }

        public ISequenceItem ActiveItem
        {
            get => m_activeItem;
            set
            {
                m_activeItem = value;
                OnActiveItemChange?.Invoke(value);
                ApplicationClass.RaiseOnActiveItemChange(value);
            }
        }

        internal int NextUniqueId() => m_nextUniqueId++;

        internal void SeenUniqueId(int id) { if (id >= m_nextUniqueId) m_nextUniqueId = id + 1; }

        internal MeasureClass AddMeasure(string name = null)
        {
            var m = m_measures.AddNamed(name);
            if (m_activeMeasure == null) m_activeMeasure = m;
            return m;
        }

        /// Every item of the document, groups and their items, in sequence order.
        internal IEnumerable<SequenceItemClass> AllItems() => m_items.Walk();

        public SequenceItem FindSequenceItemByUniqueID(int uniqueID) => AllItems().FirstOrDefault(i => i.UniqueID == uniqueID);

        /// Measures every item in the given measure: its measured values are those the document file gave
        /// for it, else its nominals.
        internal void MeasureAll(measure m)
        {
            if (m == null) return;
            foreach (var item in AllItems()) item.Measure(m);
            m.MeasureState = PWI_MeasureState.pwi_ms_MEASURED;
        }

        public void Save()
        {
            if (string.IsNullOrEmpty(FullPathName))
                throw new COMException("The document has no file name; use SaveAs");
            DocumentFile.Write(this, FullPathName);
            Saved = true;
        }

        public void SaveAs(string fileName, bool overwrite = false)
        {
            string full = Path.GetFullPath(DocumentFile.LocalPath(fileName));
            DocumentFile.Write(this, full);
            FullPathName = full;
            Name = Path.GetFileName(full);
            Saved = true;
        }

        public void Close(bool saveChanges = false, string fileName = "")
        {
            if (!ApplicationClass.RaiseDocumentBeforeClose(this)) return;
            if (saveChanges)
            {
                if (!string.IsNullOrEmpty(fileName)) SaveAs(fileName); else Save();
            }
            m_owner.Remove(this);
        }

        internal void CloseWithoutEvents() => m_owner.Remove(this);

        /// Writes a plain HTML report of the items and their properties in the given measure.
        public void CreateReport(string fileName = "", object measure = null)
        {
            var m = (measure as measure) ?? ActiveMeasure;
            if (string.IsNullOrEmpty(fileName))
                fileName = Path.ChangeExtension(string.IsNullOrEmpty(FullPathName) ? Path.Combine(Path.GetTempPath(), Name) : FullPathName, ".html");
            using (var w = new StreamWriter(DocumentFile.LocalPath(fileName)))
            {
                w.WriteLine("<html><body><h1>" + System.Net.WebUtility.HtmlEncode(Name) + "</h1><table border=\"1\">");
                w.WriteLine("<tr><th>Item</th><th>Property</th><th>Nominal</th><th>Measured</th></tr>");
                foreach (var item in AllItems())
                    foreach (var p in item.PropertyList)
                        w.WriteLine("<tr><td>" + System.Net.WebUtility.HtmlEncode(item.Name) + "</td><td>" + p.Name + "</td><td>" +
                            string.Join(" ", p.NominalValues) + "</td><td>" +
                            (p.HasMeasured(m) ? string.Join(" ", p.MeasuredValues(m)) : "") + "</td></tr>");
                w.WriteLine("</table></body></html>");
            }
        }

        /// The surface point of the document's surface-point items nearest to the point.
        public ISurfacePoint FindClosestPoint(object point)
        {
            var p = (pwiCOMGeometry.IPoint3D)point;
            p.GetCoordinates(out double x, out double y, out double z);
            SequenceItemClass best = null;
            double bestD = double.MaxValue;
            foreach (var item in AllItems().Where(i => i.IsA(PWI_SequenceItemInterfaceType.pwi_sq_ISurfacePointItem)))
            {
                double[] v = item.GetProperty("Point").NominalValues;
                double d = (v[0] - x) * (v[0] - x) + (v[1] - y) * (v[1] - y) + (v[2] - z) * (v[2] - z);
                if (d < bestD) { bestD = d; best = item; }
            }
            if (best == null) return CadSurfacePoint.Nearest(CADFiles, x, y, z);
            return new SurfacePointClass(best);
        }

        /// Writes the items of the document under the given XML node (an XmlNode or a DOM stand-in with
        /// an XmlNode inside), one element per item with its properties.
        public void XMLOutput(object xmlNode, int level, object measure)
        {
            var node = xmlNode as System.Xml.XmlNode;
            if (node == null)
            {
                var prop = xmlNode?.GetType().GetProperty("XmlNode") ?? xmlNode?.GetType().GetProperty("Node");
                node = prop?.GetValue(xmlNode, null) as System.Xml.XmlNode;
            }
            if (node == null) throw new COMException("XMLOutput needs an XML node");
            var xd = node as System.Xml.XmlDocument ?? node.OwnerDocument;
            var m = (measure as measure) ?? ActiveMeasure;
            foreach (var item in AllItems())
            {
                var e = xd.CreateElement("Item");
                e.SetAttribute("Name", item.Name);
                e.SetAttribute("Type", item.ItemType.ToString());
                if (level > 1)
                    foreach (var p in item.PropertyList)
                    {
                        var pe = xd.CreateElement("Property");
                        pe.SetAttribute("Name", p.Name);
                        pe.SetAttribute("Nominal", string.Join(" ", p.NominalValues.Select(DocumentFile.Num)));
                        if (p.HasMeasured(m)) pe.SetAttribute("Measured", string.Join(" ", p.MeasuredValues(m).Select(DocumentFile.Num)));
                        e.AppendChild(pe);
                    }
                node.AppendChild(e);
            }
        }
    }

    public class MeasuresClass : Measures
    {
        private readonly DocumentClass m_doc;
        private readonly List<MeasureClass> m_list = new List<MeasureClass>();
        private int m_nextId = 1;

        public MeasuresClass(DocumentClass doc) { m_doc = doc; }

        internal IList<MeasureClass> All => m_list;

        public int Count => m_list.Count;

        public measure this[object index]
        {
            get
            {
                if (index is string name) return m_list.FirstOrDefault(m => m.Name == name);
                int i = Convert.ToInt32(index);
                if (i < 1 || i > m_list.Count) throw new COMException("Invalid index", unchecked((int)0x8002000B));
                return m_list[i - 1];
            }
        }

        public measure Add() => AddNamed(null);

        internal MeasureClass AddNamed(string name)
        {
            int id = m_nextId++;
            var m = new MeasureClass(m_doc, id) { Name = name ?? "Measure " + id };
            m_list.Add(m);
            return m;
        }

        internal void Remove(MeasureClass m) => m_list.Remove(m);

        public IEnumerator GetEnumerator() => m_list.ToArray().GetEnumerator();
    }

    public class MeasureClass : IPIMeasure
    {
        private readonly DocumentClass m_doc;

        public MeasureClass(DocumentClass doc, int id) { m_doc = doc; UniqueID = id; }

        public string Name { get; set; }
        public Document Document => m_doc;
        public int UniqueID { get; }
        public bool IsSimulated => false;
        private object m_activeAlignment;
        /// The alignment set active in this measure; until one is set, the document's last top-level alignment.
        public object ActiveAlignment
        {
            get => m_activeAlignment ?? m_doc.Items.List.LastOrDefault(i => i.IsA(PWI_SequenceItemInterfaceType.pwi_sq_IAlignmentItem));
            set => m_activeAlignment = value;
        }
        public ReportVariables ReportVariables { get; } = new ReportVariablesClass();
        public PWI_MeasureState MeasureState { get; set; } = PWI_MeasureState.pwi_ms_NOT_MEASURED;

        public void Delete()
        {
            m_doc.MeasureList.Remove(this);
            if (m_doc.ActiveMeasure == this) m_doc.ActiveMeasure = m_doc.MeasureList.All.LastOrDefault();
        }

        /// Drops every result of this measure.
        public void Invalidate()
        {
            foreach (var item in m_doc.AllItems()) item.ClearResult(this);
            MeasureState = PWI_MeasureState.pwi_ms_NOT_MEASURED;
        }

        public override string ToString() => Name;
    }

    public class ReportVariablesClass : ReportVariables
    {
        private readonly List<ReportVariableClass> m_list = new List<ReportVariableClass>();

        public int Count => m_list.Count;

        /// Adds the variable, or sets its value when one of that name exists.
        public ReportVariable Add(string name, object value)
        {
            var v = m_list.FirstOrDefault(x => x.Name == name);
            if (v == null) m_list.Add(v = new ReportVariableClass { Name = name });
            v.Value = value;
            return v;
        }

        public IEnumerator GetEnumerator() => m_list.ToArray().GetEnumerator();
    }

    public class ReportVariableClass : ReportVariable
    {
        public string Name { get; set; }
        public object Value { get; set; }
    }

    public class CADFilesClass : CADFiles
    {
        private readonly List<CADFileClass> m_list = new List<CADFileClass>();

        public int Count => m_list.Count;
        public CADFile this[object index] => m_list[Convert.ToInt32(index) - 1];
        public CADFile Add() { var f = new CADFileClass(); m_list.Add(f); return f; }
        public object LocalDatum { get; } = new DatumClass();
        public object BoundingBox { get; } = new BoundingBoxClass();
        public IEnumerator GetEnumerator() => m_list.ToArray().GetEnumerator();
    }

    public class CADFileClass : CADFile
    {
        private string m_filename;
        /// Setting a file the stand-in cannot read (not IGES, .dgk, .ddz or a Supravision tube file .$$$) is
        /// refused as the host refuses an unknown CAD file; an IGES file's points (entity 116) give the bounding box.
        public string Filename
        {
            get => m_filename;
            set
            {
                string local = DocumentFile.LocalPath(value);
                string ext = Path.GetExtension(local).ToLowerInvariant();
                string first = File.Exists(local) ? File.ReadLines(local).FirstOrDefault() ?? "" : "";
                bool iges = first.Length >= 73 && first[72] == 'S';
                if (!iges && ext != ".dgk" && ext != ".ddz" && ext != ".$$$") throw new COMException("Cannot read CAD file " + value);
                m_filename = value;
                if (iges) ((BoundingBoxClass)BoundingBox).FromIges(local);
            }
        }
        public object LocalDatum { get; } = new DatumClass();
        public object BoundingBox { get; } = new BoundingBoxClass();
    }

    /// A datum (coordinate frame): its Transform, loaded from a transform file by Load. It is a feature
    /// too, so an item's LocalCoordinateSystem can be set to it.
    public class DatumClass : Feature
    {
        public string Name { get; set; } = "Datum";
        public object Parent => null;
        public Transform Transform { get; set; } = new TransformClass();
        public object FeatureDatum => this;

        /// Loads the transform from a file of 12 numbers (3 rotation rows, then the origin) or 16 (a 4x4 matrix).
        /// A CAD file (.dgk, .ddz, IGES) gives its own datum, which the stand-in takes as the world frame.
        public void Load(string fileName)
        {
            string ext = Path.GetExtension(DocumentFile.LocalPath(fileName)).ToLowerInvariant();
            Transform = ext == ".dgk" || ext == ".ddz" || ext.StartsWith(".ig") ? new TransformClass() : DocumentFile.ReadTransform(fileName);
        }
    }

    public class BoundingBoxClass
    {
        public Point3D MinPoint { get; } = new Point3DClass();
        public Point3D MaxPoint { get; } = new Point3DClass();

        /// The box of the IGES point entities (116) of the file: their parameter records (column 73 "P")
        /// start with "116," and hold X, Y, Z.
        internal void FromIges(string fileName)
        {
            var pts = File.ReadLines(fileName).Where(l => l.Length >= 73 && l[72] == 'P' && l.StartsWith("116,"))
                .Select(l => l.Substring(0, 64).Split(';')[0].Split(',').Skip(1).Take(3)
                    .Select(s => double.Parse(s.Trim().Replace('D', 'E'), System.Globalization.CultureInfo.InvariantCulture)).ToArray()).ToList();
            if (pts.Count == 0) return;
            MinPoint.SetCoordinates(pts.Min(p => p[0]), pts.Min(p => p[1]), pts.Min(p => p[2]));
            MaxPoint.SetCoordinates(pts.Max(p => p[0]), pts.Max(p => p[1]), pts.Max(p => p[2]));
        }
    }

    public class PCSDatumClass
    {
        public object FeatureDatum { get; } = new DatumClass();
    }

    /// The document's simulated CMM (no machine is attached).
    public class SimulatorClass : CMMSIMULATIONLib.ICMMSimulator
    {
        public object CMMProtocol { get; } = new CMMProtocolLib.CMMProtocol_dummyClass();
        public object ProbeDatabase { get; } = new ProbeDatabaseClass();
    }

    public class ProbeDatabaseClass
    {
        public object Carriage { get; } = new CarriageClass();
    }

    public class CarriageClass
    {
        public object ActiveTip { get; } = new TipClass();
    }

    public class TipClass
    {
        public string SmartName { get; set; } = "T1";
        /// The tip diameter in millimetres.
        public double Diameter { get; set; } = 6.0;
        /// The tip's identity card, as the probe database gives it.
        public string IdentityCard => "<sensor><name>" + SmartName + "</name><diameter>" + Diameter.ToString(System.Globalization.CultureInfo.InvariantCulture) + "</diameter></sensor>";
    }

    public class FeatureTabClass : FeatureTab
    {
        public bool Enabled { get; set; } = true;
        public int ExecuteCount { get; private set; }
        /// Command 1022 (pick points on the CAD) ends at once here, which turns the tab off as the host
        /// does when the user has finished picking.
        public void Execute(int commandId = 0)
        {
            if (Enabled) ExecuteCount++;
            if (commandId == 1022) Enabled = false;
        }
    }

    public class DynamicPointsClass : DynamicPoints
    {
        private readonly List<DynamicPointClass> m_list = new List<DynamicPointClass>();

        public int Count => m_list.Count;
        public DynamicPoint Item(int index) => m_list[index - 1];

        public DynamicPoint CreateDynamicPoint(double x, double y, double z, double i, double j, double k)
        {
            var p = new DynamicPointClass();
            p.Point.SetCoordinates(x, y, z);
            ((UnitVector3DClass)p.Vector).SetCoordinates(i, j, k);
            m_list.Add(p);
            return p;
        }

        public void CreateGuidedPoints(object group = null) { }
        public void DeleteAll() => m_list.Clear();
        public IEnumerator GetEnumerator() => m_list.ToArray().GetEnumerator();
    }

    public class DynamicPointClass : DynamicPoint
    {
        public Point3D Point { get; } = new Point3DClass();
        public UnitVector3D Vector { get; } = new UnitVector3DClass();
        public double SurfaceOffset { get; set; }
    }

    public class SurfacePointClass : ISurfacePoint
    {
        private readonly SequenceItemClass m_item;

        public SurfacePointClass(SequenceItemClass item) { m_item = item; }

        public pwiCOMGeometry.IPoint3D Point
        {
            get
            {
                var p = new Point3DClass();
                double[] v = m_item.GetProperty("Point").NominalValues;
                p.SetCoordinates(v[0], v[1], v[2]);
                return p;
            }
        }

        public UnitVector3D Normal
        {
            get
            {
                var n = new UnitVector3DClass();
                double[] v = m_item.GetProperty("Normal").NominalValues;
                n.SetCoordinates(v[0], v[1], v[2]);
                return n;
            }
        }
    }
}
