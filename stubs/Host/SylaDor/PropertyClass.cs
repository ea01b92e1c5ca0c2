// Host stand-in: the properties of a sequence item (the values an inspection reports). A property has
// nominal values (1 for a dimension, 3 for a point or a direction), tolerances, the measured values the
// document file gave it, and its measured values per measure. ScalarPropertyClass is every one-value
// property interface, CoordPropertyClass every three-value one.
using System;
using System.Collections.Generic;
using System.Linq;
using pwiCOMGeometry;
using PWIMATHBOXLib;

namespace SylaDor
{
    public abstract class PropertyClass
    {
        private readonly Dictionary<int, double[]> m_measured = new Dictionary<int, double[]>();

        protected PropertyClass(string name, SequenceItemClass item, int size)
        {
            Name = name;
            Item = item;
            NominalValues = new double[size];
            UpperTols = new double[size];
            LowerTols = new double[size];
        }

        public string Name { get; }
        internal SequenceItemClass Item { get; }
        public bool OutputToReport { get; set; } = true;
        internal double[] NominalValues;
        internal double[] UpperTols;
        internal double[] LowerTols;
        /// The measured values the document file holds for this property (null when it holds none).
        internal double[] FileMeasured;

        internal static PropertyClass Create(string name, SequenceItemClass item)
        {
            switch (name)
            {
                case "Point": case "Centre": case "Location": case "RelativePosition": case "Normal":
                    return new CoordPropertyClass(name, item, PWI_PropertyType.pwi_property_Point3D);
                case "Direction": case "NormalVector":
                    return new CoordPropertyClass(name, item, PWI_PropertyType.pwi_property_UnitVector3D);
                default:
                    return new ScalarPropertyClass(name, item);
            }
        }

        internal abstract PropertyClass NewOfSameKind(SequenceItemClass item);

        internal PropertyClass CopyFor(SequenceItemClass item)
        {
            var p = NewOfSameKind(item);
            p.NominalValues = (double[])NominalValues.Clone();
            p.UpperTols = (double[])UpperTols.Clone();
            p.LowerTols = (double[])LowerTols.Clone();
            p.FileMeasured = (double[])FileMeasured?.Clone();
            p.OutputToReport = OutputToReport;
            return p;
        }

        private static int Key(object measure) => (measure as IMeasure)?.UniqueID ?? 0;

        internal bool HasMeasured(object measure) => measure != null && m_measured.ContainsKey(Key(measure));

        internal double[] MeasuredValues(object measure) => m_measured.TryGetValue(Key(measure), out var v) ? v : null;

        internal void SetMeasured(object measure, double[] values) => m_measured[Key(measure)] = values;

        internal void ClearMeasured(object measure) => m_measured.Remove(Key(measure));

        /// Measuring takes the file's measured values, else the nominals.
        internal void TakeMeasurement(object measure) =>
            SetMeasured(measure, (double[])(FileMeasured ?? NominalValues).Clone());

        /// A measured coordinate (or the value) in a measure; 0 when not measured there.
        protected double MeasuredAt(int index, object measure)
        {
            var v = MeasuredValues(measure ?? Item.Document.ActiveMeasure);
            return v == null ? 0.0 : v[index];
        }

        public bool HasValue(object measure) => HasMeasured(measure);

        public override string ToString() => Name;
    }

    public class ScalarPropertyClass : PropertyClass, IPropertyAngle, IPropertyGeometricTolerance, IPropertyLinearDimension, IPropertyLinearSlotDimension,
        IPropertyLinearSlotWidthDimension, IPropertyMaxDeviation, IPropertyRadialDimension, IPropertyUserAssisted
    {
        public ScalarPropertyClass(string name, SequenceItemClass item) : base(name, item, 1) { }

        internal override PropertyClass NewOfSameKind(SequenceItemClass item) => new ScalarPropertyClass(Name, item);

        public PWI_PropertyType PropertyType =>
            Name == "Angle" ? PWI_PropertyType.pwi_property_Angle :
            Name.EndsWith("Radius") ? PWI_PropertyType.pwi_property_RadialDimension :
            Name.EndsWith("ity") ? PWI_PropertyType.pwi_property_GeometricTolerance : PWI_PropertyType.pwi_property_LinearDimension;

        public double Nominal { get => NominalValues[0]; set { NominalValues[0] = value; Item.NotifyContentsChange(); } }
        public double UpperTol { get => UpperTols[0]; set => UpperTols[0] = value; }
        public double LowerTol { get => LowerTols[0]; set => LowerTols[0] = value; }
        public PWI_RadialDimensionType RadialDimensionType { get; set; }

        /// The measured value in a measure (Measured(m)); 0 when not measured there.
        [System.Runtime.CompilerServices.IndexerName("Measured")]
        public double this[object measure] => MeasuredAt(0, measure);

        /// The measured value in a measure (MeasuredValue(m)), by default the document's active measure.
        public double MeasuredValue(object measure = null) => MeasuredAt(0, measure);

        /// The value of a form tolerance (cylindricity, planarity ...) in a measure, by default the active one.
        public double Value(object measure = null) => MeasuredAt(0, measure);

        /// How far the measured value lies outside its tolerance band (0 inside), in a measure (default: active).
        public double OverRun(object measure = null)
        {
            double dev = MeasuredValue(measure) - Nominal;
            return dev > UpperTol ? dev - UpperTol : dev < LowerTol ? dev - LowerTol : 0.0;
        }

        bool IProperty.this[object a_measure] => HasMeasured(a_measure);
    }

    public class CoordPropertyClass : PropertyClass, PropertyPoint3D, PropertyUnitVector3D, IPropertyVector3D
    {
        private readonly PWI_PropertyType m_type;
        private readonly bool[] m_outputCoord = { true, true, true };

        public CoordPropertyClass(string name, SequenceItemClass item, PWI_PropertyType type) : base(name, item, 3) { m_type = type; }

        internal override PropertyClass NewOfSameKind(SequenceItemClass item) => new CoordPropertyClass(Name, item, m_type);

        public PWI_PropertyType PropertyType => m_type;
        public bool UseNominals { get; set; }

        /// Property(i): the nominal coordinate i (0-based: X/I, Y/J, Z/K).
        public double this[int index] { get => NominalValues[index]; set => NominalValues[index] = value; }

        /// Measured(i, m): measured coordinate i in measure m.
        public double this[int index, object measure] => MeasuredAt(index, measure);

        public double Measured(int index, object measure) => MeasuredAt(index, measure);

        /// Nominal(i) and Nominal(i) = v.
        public CoordAccessor Nominal => new CoordAccessor(NominalValues);

        public double get_Nominal(int Index) => NominalValues[Index];
        public void set_Nominal(int Index, double Value) => NominalValues[Index] = Value;
        public double get_UpperTol(int Index) => UpperTols[Index];
        public void set_UpperTol(int Index, double Value) => UpperTols[Index] = Value;
        public double get_LowerTol(int Index) => LowerTols[Index];
        public void set_LowerTol(int Index, double Value) => LowerTols[Index] = Value;

        bool IProperty3.this[int Index] { get => m_outputCoord[Index]; set => m_outputCoord[Index] = value; }
        bool IProperty.this[object a_measure] => HasMeasured(a_measure);

        public void SetNominals(double a, double b, double c)
        {
            NominalValues = new[] { a, b, c };
            Item.NotifyContentsChange();
        }

        /// The nominal as a point (Point3D) or a unit vector (UnitVector3D).
        public object NominalCoord => ToGeometry(NominalValues);

        /// The measured value in a measure (MeasuredCoord(m), default: the active measure) as a point or a
        /// unit vector; null when not measured.
        public object MeasuredCoord(object measure = null)
        {
            var v = MeasuredValues(measure ?? Item.Document.ActiveMeasure);
            return v == null ? null : ToGeometry(v);
        }

        /// OverRun(i, m): how far measured coordinate i lies outside its tolerance band in measure m (0 inside).
        /// Without an index: the distance of the measured point from the nominal in the active measure.
        public double OverRun(int index = -1, object measure = null)
        {
            var v = MeasuredValues(measure ?? Item.Document.ActiveMeasure);
            if (v == null) return 0.0;
            if (index < 0)
                return Math.Sqrt(Enumerable.Range(0, 3).Sum(i => (v[i] - NominalValues[i]) * (v[i] - NominalValues[i])));
            double dev = v[index] - NominalValues[index];
            return dev > UpperTols[index] ? dev - UpperTols[index] : dev < LowerTols[index] ? dev - LowerTols[index] : 0.0;
        }

        private object ToGeometry(double[] v)
        {
            if (m_type == PWI_PropertyType.pwi_property_UnitVector3D)
            {
                var u = new UnitVector3DClass();
                u.SetCoordinates(v[0], v[1], v[2]);
                return u;
            }
            var p = new Point3DClass();
            p.SetCoordinates(v[0], v[1], v[2]);
            return p;
        }

        public CoordFormatClass CoordinateType { get; } = new CoordFormatClass();
        ICoordFormatPoint3D IPropertyPoint3D.CoordinateType => CoordinateType;
        ICoordFormatUnitVector3D IPropertyUnitVector3D.CoordinateType => CoordinateType;
        ICoordFormatVector3D IPropertyVector3D.CoordinateType => CoordinateType;
    }

    /// Nominal(i) of a three-value property, readable and settable by index.
    public class CoordAccessor
    {
        private readonly double[] m_values;
        public CoordAccessor(double[] values) { m_values = values; }
        public double this[int index] { get => m_values[index]; set => m_values[index] = value; }
    }

    /// The coordinate format of a three-value property (always X/Y/Z or I/J/K here).
    public class CoordFormatClass : ICoordFormatPoint3D, ICoordFormatUnitVector3D, ICoordFormatVector3D
    {
        public geomVector3DCoordinateType CoordType { get; set; } = geomVector3DCoordinateType.geomv3d_IJK;
        public string this[int Index] => new[] { "X", "Y", "Z" }[Index];
        public int NumberOfValue => 3;
    }
}
