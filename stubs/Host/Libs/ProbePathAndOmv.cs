// Host stand-in: the probe-path library (PROBEPATHLIB) and the OMV importer (OMVLINKLIBLib) of the host.
// A probe path is a plain list of moves (positional moves and measure moves) that can be copied and
// transformed; the OMV importer is set up and run by 008, reads the measured points of its input file
// into the document and reports its state.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace PROBEPATHLIB
{
    public enum ItemDefinitionType
    {
        idt_USER_DEFINED = 0,
        idt_AUTO_APPROACH = 1,
        idt_AUTO_MEASURE = 2,
        idt_AUTO_RETRACT = 3,
        idt_AUTO_SAFEPLANEIN = 4,
        idt_AUTO_SAFEPLANEOUT = 5
    }

    public enum ProbePositionalCoordType { ppct_ABSOLUTE = 0, ppct_RELATIVE = 1 }

    public enum ProbePositionalItemType { ppit_MOVE_TO = 0, ppit_RAPID_MOVE_TO = 1 }

    public interface ProbePathItem
    {
        ItemDefinitionType DefinitionType { get; set; }
        double X { get; }
        double Y { get; }
        double Z { get; }
        bool IsMeasure { get; }
    }

    public interface ProbingParameters
    {
        void AddFloatParameter(string name, string description, string units, double min, double max, double value, int precision, bool readOnly, string category, string help, bool visible);
        double this[string name] { get; }
    }

    [ComImport, Guid("82F0CFD6-EEB5-11D3-A052-0060B057490A"), CoClass(typeof(ProbePathClass))]
    public interface ProbePath : IEnumerable
    {
        int Count { get; }
        ProbePathItem Item(int index);
        ProbingParameters ProbingParameters { get; }
        ProbePathItem InsertPositionalItem(double x, double y, double z, ProbePositionalItemType type, ProbePositionalCoordType coordType);
        ProbePathItem InsertCompositeMeasureMove(double x, double y, double z, double i, double j, double k);
        void CopyTo(ProbePath target, bool replace = true);
        void TransformFrom(object transform);
    }

    public interface ProbePathFaults
    {
        ICollection Items { get; }
    }

    public class ProbePathItemClass : ProbePathItem
    {
        public ItemDefinitionType DefinitionType { get; set; }
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public double I { get; set; }
        public double J { get; set; }
        public double K { get; set; }
        public bool IsMeasure { get; set; }
        public ProbePositionalItemType MoveType { get; set; }
        public ProbePositionalCoordType CoordType { get; set; }

        internal ProbePathItemClass Copy() => (ProbePathItemClass)MemberwiseClone();

        /// What the item measures with: Definition.SensorDefinition is the active probe tip of the active document.
        public ProbePathItemDefinitionClass Definition { get; } = new ProbePathItemDefinitionClass();
    }

    public class ProbePathItemDefinitionClass
    {
        public object SensorDefinition
        {
            get
            {
                var sim = SylaDor.ApplicationClass.Instance.ActiveDocument?.Simulator as SylaDor.SimulatorClass;
                return sim == null ? new SylaDor.TipClass() : ((SylaDor.CarriageClass)((SylaDor.ProbeDatabaseClass)sim.ProbeDatabase).Carriage).ActiveTip;
            }
        }
    }

    public class ProbingParametersClass : ProbingParameters
    {
        internal readonly Dictionary<string, double> Values = new Dictionary<string, double>();

        public void AddFloatParameter(string name, string description, string units, double min, double max, double value, int precision, bool readOnly, string category, string help, bool visible)
        {
            Values[name] = value;
        }

        public double this[string name] => Values.TryGetValue(name, out double v) ? v : 0.0;
    }

    [ProgId("ProbePathLib.ProbePath")]
    public class ProbePathClass : ProbePath
    {
        private readonly List<ProbePathItemClass> m_items = new List<ProbePathItemClass>();
        private readonly ProbingParametersClass m_parameters = new ProbingParametersClass();

        public int Count => m_items.Count;
        public ProbePathItem Item(int index) => m_items[index - 1];
        public ProbingParameters ProbingParameters => m_parameters;

        public ProbePathItem InsertPositionalItem(double x, double y, double z, ProbePositionalItemType type, ProbePositionalCoordType coordType)
        {
            var item = new ProbePathItemClass { X = x, Y = y, Z = z, MoveType = type, CoordType = coordType };
            m_items.Add(item);
            return item;
        }

        public ProbePathItem InsertCompositeMeasureMove(double x, double y, double z, double i, double j, double k)
        {
            var item = new ProbePathItemClass { X = x, Y = y, Z = z, I = i, J = j, K = k, IsMeasure = true };
            m_items.Add(item);
            return item;
        }

        public void CopyTo(ProbePath target, bool replace = true)
        {
            var t = (ProbePathClass)target;
            if (replace) t.m_items.Clear();
            foreach (var item in m_items) t.m_items.Add(item.Copy());
            foreach (var kv in m_parameters.Values) t.m_parameters.Values[kv.Key] = kv.Value;
        }

        /// Applies the transform to every point of the path (and turns every probing direction), as the
        /// math toolbox applies a transform to one point or vector.
        public void TransformFrom(object transform)
        {
            var toolbox = new PWIMATHBOXLib.MathToolboxClass();
            var t = (pwiCOMGeometry.ITransform)transform;
            foreach (var item in m_items)
            {
                var p = new PWIMATHBOXLib.Point3DClass();
                p.SetCoordinates(item.X, item.Y, item.Z);
                var q = (PWIMATHBOXLib.Point3DClass)toolbox.Transform(t, p);
                item.X = q.X; item.Y = q.Y; item.Z = q.Z;
                if (item.IsMeasure)
                {
                    var v = new PWIMATHBOXLib.Vector3DClass();
                    v.SetCoordinates(item.I, item.J, item.K);
                    var w = (PWIMATHBOXLib.Vector3DClass)toolbox.Transform(t, v);
                    item.I = w.I; item.J = w.J; item.K = w.K;
                }
            }
        }

        /// The items in path order, 0-based (Items(0) is the first).
        public IList Items => m_items.ToArray();

        public IEnumerator GetEnumerator() => m_items.ToArray().GetEnumerator();
    }

    public class ProbePathFaultsClass : ProbePathFaults
    {
        public ICollection Items { get; } = new ArrayList();
    }
}

namespace OMVLINKLIBLib
{
    public enum OMVDataSourceType { OMV_DATASOURCE_FILE = 0, OMV_DATASOURCE_DEVICE = 1 }

    public enum OMVState { OMV_NOT_RUNNING = 0, OMV_RUNNING = 1 }

    public interface OMVConfiguration
    {
        string InputFileName { get; set; }
        string CLDATAFile { get; set; }
    }

    public interface OMVImporter
    {
        object Document { get; set; }
        object Measure { get; set; }
        OMVConfiguration Configuration { get; }
        OMVState State { get; }
        void Setup(string readerFile, OMVDataSourceType source);
        void Run();
    }

    public class OMVConfigurationClass : OMVConfiguration
    {
        public string InputFileName { get; set; }
        public string CLDATAFile { get; set; }
    }

    [ProgId("OMVLINKLib.OMVImporter")]
    public class OMVImporterClass : OMVImporter
    {
        public object Document { get; set; }
        public object Measure { get; set; }
        public OMVConfiguration Configuration { get; } = new OMVConfigurationClass();
        public OMVState State { get; private set; } = OMVState.OMV_NOT_RUNNING;
        public string ReaderFile { get; private set; }

        public void Setup(string readerFile, OMVDataSourceType source) { ReaderFile = readerFile; }

        /// Fails as the host's importer does when the input file cannot be read. Otherwise the measured
        /// points of the file ("X Y Z" a line, blank-separated; other lines skipped) become, in order, the
        /// measured points of the document's surface points in the importer's measure.
        public void Run()
        {
            string input = Configuration.InputFileName;
            if (string.IsNullOrEmpty(input) || !System.IO.File.Exists(input.Replace('\\', System.IO.Path.DirectorySeparatorChar)))
                throw new COMException("OMV input file not found: " + input);
            State = OMVState.OMV_RUNNING;
            var points = new List<double[]>();
            foreach (string line in System.IO.File.ReadAllLines(input.Replace('\\', System.IO.Path.DirectorySeparatorChar)))
            {
                string[] w = line.Split(new[] { ' ', '\t', ',', ';' }, StringSplitOptions.RemoveEmptyEntries);
                double x = 0, y = 0, z = 0;
                var inv = System.Globalization.CultureInfo.InvariantCulture;
                if (w.Length >= 3 && double.TryParse(w[w.Length - 3], System.Globalization.NumberStyles.Float, inv, out x) &&
                    double.TryParse(w[w.Length - 2], System.Globalization.NumberStyles.Float, inv, out y) &&
                    double.TryParse(w[w.Length - 1], System.Globalization.NumberStyles.Float, inv, out z))
                    points.Add(new[] { x, y, z });
            }
            var doc = (SylaDor.DocumentClass)Document;
            var measure = Measure ?? doc.ActiveMeasure;
            int n = 0;
            foreach (var item in doc.AllItems())
            {
                if (n >= points.Count) break;
                if (!item.IsA(SylaDor.PWI_SequenceItemInterfaceType.pwi_sq_ISurfacePointItem)) continue;
                item.GetProperty("Point").SetMeasured(measure, points[n++]);
                item.MarkMeasured(measure, DateTime.Now);
            }
            State = OMVState.OMV_NOT_RUNNING;
        }
    }
}
