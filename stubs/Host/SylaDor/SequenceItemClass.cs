// Host stand-in: the host's sequence items. One managed class, SequenceItemClass, is every item, group and
// alignment: it implements all item interfaces (through _SequenceItem and the coclass names), and its
// ItemType decides what it is (InterfaceType, IsA). Its properties (nominal and measured values, tolerances),
// parameters (values, points, vectors) and links (to other items) are kept by name: PropertyRadius is the
// property "Radius", ParameterHeight the parameter "Height", ReferencePlane1 the link "ReferencePlane1".
// Sub-objects are plain classes with public members, as VB late binding needs.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using PWIMATHBOXLib;

namespace SylaDor
{
    /// <summary>
    /// Keeps a document's sequence as a tree: each SequenceItemsClass is an ordered, 1-based list
    /// owned by a group, and Insert sets every added item's Parent and Owner, which Index, Delete,
    /// Move and Clone then rely on. Add makes an item with the document's next unique id and names
    /// it after its type plus one more than the count of that type already in the document, so a
    /// third plane might be named "... 3". An item creates its properties, parameters and links by
    /// name the first time they are asked for and reuses them afterwards. Its measure dates and
    /// states are kept under the measure's UniqueID, and 0 is used for anything that is not an
    /// IMeasure, so all such arguments share one result. Walk yields a snapshot depth-first, so the
    /// sequence can be edited while it is walked. Add, Name, Delete and NotifyContentsChange clear
    /// the document's Saved flag.
    /// </summary>
    public class SequenceItemsClass : SequenceItems
    {
        private readonly DocumentClass m_doc;
        private readonly SequenceItemClass m_group;
        private readonly List<SequenceItemClass> m_list = new List<SequenceItemClass>();

        public SequenceItemsClass(DocumentClass doc, SequenceItemClass group) { m_doc = doc; m_group = group; }

        internal List<SequenceItemClass> List => m_list;

        public int Count => m_list.Count;

        /// A 1-based position or an item name; an unknown name gives null (callers test for it).
        public SequenceItem this[object index] => Find(index);

        ISequenceItem ISequenceItems.this[object index] => Find(index);

        private SequenceItem Find(object index)
        {
            if (index is string name)
                return m_list.FirstOrDefault(i => i.Name == name);
            int n = Convert.ToInt32(index);
            if (n < 1 || n > m_list.Count) throw new COMException("Invalid index", unchecked((int)0x8002000B));
            return m_list[n - 1];
        }

        public SequenceItem AddGeometricItem(object type, int position = -1) => Add(type, position);
        public SequenceItem AddItem(object type, int position = -1) => Add(type, position);
        public SequenceItem AddGroup(object type, int position = -1) => Add(type, position);
        public SequenceItem AddAlignment(object type, int position = -1) => Add(type, position);

        private SequenceItem Add(object type, int position)
        {
            var t = (PWI_EntityItemType)Convert.ToInt32(type);
            var item = new SequenceItemClass(m_doc, t, m_doc.NextUniqueId());
            item.Name = SequenceItemClass.DefaultName(t) + " " + (m_doc.AllItems().Count(i => i.ItemType == t) + 1);
            Insert(item, position);
            m_doc.Saved = false;
            return item;
        }

        internal void Insert(SequenceItemClass item, int position)
        {
            item.Parent = m_group;
            item.Owner = this;
            if (position >= 1 && position <= m_list.Count) m_list.Insert(position - 1, item); else m_list.Add(item);
        }

        internal void Remove(SequenceItemClass item) => m_list.Remove(item);

        internal IEnumerable<SequenceItemClass> Walk()
        {
            foreach (var i in m_list.ToArray())
            {
                yield return i;
                if (i.Children != null)
                    foreach (var c in i.Children.Walk()) yield return c;
            }
        }

        public IEnumerator GetEnumerator() => m_list.ToArray().GetEnumerator();
    }

    public class SequenceItemClass : SequenceItem, SequenceGroup, GeometricGroup, IGeometricGroup, SurfaceGroup, SurfacePointItem,
        AlignmentFromFile, AlignmentGeometricPLP, IAlignmentGeometricPLP, AlignmentItem, IAlignmentItem, AlignmentRPS, AlignmentsDeltaTransform,
        IAlignmentsDeltaTransform, AlignmentUserDefined, IAlignmentUserDefined, BestFitItem, IBestFitItem, CADViewReportItem, ICustomActionItem,
        DatumShift, DatumUserDefined, IMultiaxisConfigurationItem, INominalVectorItem, Feat_Cylinder, IFeat_CylinderItem, LaserScannedCylinder,
        Feat_LaserScannedPatch, IFeat_LaserScannedPatchItem, Feat_LaserScannedTorus, Feat_Torus, Feat_Sphere, Feat_Polygone, Feat_ProbedCircle,
        Feat_Rectangle, Feat_SinglePointCircle, Feat_Slot, Line_Inter2Planes, Line_Probed, Line_ThroughPoints, Line_WithOffsetPoint,
        Meas_Angle2Lines, Meas_Angle2Planes, Meas_Distance2Points, Meas_RelativePosition, NominalPoint, Plane_LinePoint, Plane_LineVector,
        Plane_OffsetDistance, Plane_Probed, IPlane_ProbedItem, Point_Inter2Lines3D, Point_Inter2LinesProjected, Point_InterPlaneLine,
        Point_ProjectedOnLine, Point_RetracePoint
    {
        private readonly DocumentClass m_doc;
        private readonly List<PropertyClass> m_props = new List<PropertyClass>();
        private readonly Dictionary<string, ParameterClass> m_params = new Dictionary<string, ParameterClass>();
        private readonly Dictionary<string, SimpleLinkClass> m_links = new Dictionary<string, SimpleLinkClass>();
        private readonly Dictionary<int, DateTime> m_measureDates = new Dictionary<int, DateTime>();
        private readonly Dictionary<int, PWI_MeasureState> m_states = new Dictionary<int, PWI_MeasureState>();
        private readonly FeatureClass m_feature;
        private string m_name;

        public SequenceItemClass(DocumentClass doc, PWI_EntityItemType type, int uniqueId)
        {
            m_doc = doc;
            ItemType = type;
            UniqueID = uniqueId;
            doc.SeenUniqueId(uniqueId);
            m_feature = new FeatureClass(this);
            if (IsA(PWI_SequenceItemInterfaceType.pwi_sq_ISequenceGroup))
                Children = new SequenceItemsClass(doc, this);
            foreach (string p in DefaultProperties(type)) GetProperty(p);
            // A nominal vector's first parameter is its vector: Parameters(1).Value.I/J/K/SetCoordinates.
            if (type == PWI_EntityItemType.pwi_ent_NominalVector_) { var v = GetParameter("Vector"); v.Value = v.Vector; }
            Visible = true;
        }

        internal SequenceItemsClass Children { get; }
        internal SequenceItemClass Parent { get; set; }
        internal SequenceItemsClass Owner { get; set; }
        internal IList<PropertyClass> PropertyList => m_props;
        internal IDictionary<string, ParameterClass> ParameterList => m_params;
        internal IDictionary<string, SimpleLinkClass> LinkList => m_links;
        internal List<object> Constraints { get; } = new List<object>();

        // ----- identity and type -----
        public string Name { get => m_name; set { m_name = value; m_doc.Saved = false; } }
        public PWI_EntityItemType ItemType { get; }
        public int UniqueID { get; internal set; }
        public Document Document => m_doc;
        public ISequenceGroup Group => Parent;
        public PWI_SequenceItemInterfaceType InterfaceType => InterfaceTypeOf(ItemType);
        public bool IsA(PWI_SequenceItemInterfaceType type) => ((int)InterfaceType & (int)type) == (int)type;
        public int Index => Owner == null ? 0 : Owner.List.IndexOf(this) + 1;
        public bool Visible { get; set; }
        public bool OutputToReport { get; set; } = true;
        public bool UseNominals { get; set; }
        public Feature LocalCoordinateSystem { get; set; }
        public string CustomAction { get; set; }
        public SequenceItems SequenceItems => Children;
        SequenceItems ISurfaceGroup.this[object measure] => Children;
        bool ISequenceItem.this[object measure] => HasResult(measure);
        DateTime SequenceItem.this[object measure] => MeasureDate(measure);

        // ----- results -----
        private static int Key(object measure) => (measure as IMeasure)?.UniqueID ?? 0;

        internal bool HasResult(object measure) => m_measureDates.ContainsKey(Key(measure));

        /// The date the item was measured in that measure; 1/1/1900 when it was not.
        public DateTime MeasureDate(object measure) => m_measureDates.TryGetValue(Key(measure), out DateTime d) ? d : new DateTime(1900, 1, 1);
        public DateTime get_MeasureDate(object measure) => MeasureDate(measure);
        public DateTime Date(object measure) => MeasureDate(measure);

        public PWI_MeasureState MeasureState(object measure) =>
            m_states.TryGetValue(Key(measure), out var s) ? s : PWI_MeasureState.pwi_ms_NOT_MEASURED;

        /// Settable per measure: Measured(m) = state, ResultState(m) = state.
        public object Measured => new MeasureStateAccessor(this);
        public object ResultState => new MeasureStateAccessor(this);

        internal void SetState(object measure, PWI_MeasureState state)
        {
            m_states[Key(measure)] = state;
            if (state == PWI_MeasureState.pwi_ms_NOT_MEASURED) ClearResult(measure);
        }

        /// Measures the item in that measure: each property takes the measured values the document file
        /// gave it, else its nominals. Groups measure their items. Returns the measure date.
        public DateTime Measure(object measure)
        {
            if (measure == null) return default(DateTime);
            foreach (var p in m_props) p.TakeMeasurement(measure);
            m_measureDates[Key(measure)] = DateTime.Now;
            m_states[Key(measure)] = PWI_MeasureState.pwi_ms_MEASURED;
            if (ItemType == PWI_EntityItemType.pwi_ent_CustomAction_) CustomActionRunner.Run(CustomAction);
            return m_measureDates[Key(measure)];
        }

        internal void MarkMeasured(object measure, DateTime date)
        {
            m_measureDates[Key(measure)] = date;
            m_states[Key(measure)] = PWI_MeasureState.pwi_ms_MEASURED;
        }

        internal void ClearResult(object measure)
        {
            m_measureDates.Remove(Key(measure));
            m_states.Remove(Key(measure));
            foreach (var p in m_props) p.ClearMeasured(measure);
        }

        /// Makes the measured values of that measure the item's nominals.
        public void SetupNominalsFromMeasure(object measure)
        {
            foreach (var p in m_props)
                if (p.HasMeasured(measure)) p.NominalValues = (double[])p.MeasuredValues(measure).Clone();
        }

        public object Result(object measure) => new BestFitResultClass(this, measure);
        public object ResultStack(object measure) => new ResultStackClass(this, measure);
        public SurfacePointResult MeasuredPoint(object measure) => new SurfacePointResultClass(this, measure);

        // ----- sequence editing -----
        public void Refresh() { }
        public void NotifyContentsChange() { m_doc.Saved = false; }
        public void Invalidate() { foreach (var m in m_doc.MeasureList.All) ClearResult(m); }
        public void Invalidate(object measure) => ClearResult(measure);
        int AlignmentItem.Item() => Index;

        public void Delete()
        {
            Owner?.Remove(this);
            Owner = null;
            Parent = null;
            m_doc.Saved = false;
        }

        /// Moves the item to position newPos of its group, or of the group given.
        public void Move(int newPos, object newparentgroup = null, object measure = null)
        {
            var target = (newparentgroup as SequenceItemClass)?.Children ?? Owner;
            Owner?.Remove(this);
            target.Insert(this, newPos);
        }

        /// A copy of the item (and of a group's items) added after it in the same group.
        public SequenceItem Clone()
        {
            var copy = CopyInto(Owner, Index + 1);
            return copy;
        }

        private SequenceItemClass CopyInto(SequenceItemsClass owner, int position)
        {
            var copy = new SequenceItemClass(m_doc, ItemType, m_doc.NextUniqueId()) { m_name = Name, Visible = Visible, OutputToReport = OutputToReport };
            copy.m_props.Clear();
            foreach (var p in m_props) copy.m_props.Add(p.CopyFor(copy));
            foreach (var kv in m_params) copy.m_params[kv.Key] = kv.Value.Copy();
            foreach (var kv in m_links) copy.m_links[kv.Key] = new SimpleLinkClass { Feature = kv.Value.Feature };
            if (m_probePath != null) m_probePath.CopyTo(copy.m_probePath = new PROBEPATHLIB.ProbePathClass(), true);
            owner?.Insert(copy, position);
            if (Children != null)
                foreach (var c in Children.List.ToArray()) c.CopyInto(copy.Children, -1);
            return copy;
        }

        // ----- properties, parameters, links by name -----
        internal PropertyClass GetProperty(string name)
        {
            var p = m_props.FirstOrDefault(x => x.Name == name);
            if (p == null)
            {
                p = PropertyClass.Create(name, this);
                m_props.Add(p);
            }
            return p;
        }

        internal ParameterClass GetParameter(string name)
        {
            if (!m_params.TryGetValue(name, out var p)) m_params[name] = p = new ParameterClass(name);
            return p;
        }

        internal SimpleLinkClass GetLink(string name)
        {
            if (!m_links.TryGetValue(name, out var l)) m_links[name] = l = new SimpleLinkClass();
            return l;
        }

        public Properties Properties => new PropertiesClass(m_props);

        public PropertyPoint3D PropertyPoint => (PropertyPoint3D)GetProperty("Point");
        public PropertyUnitVector3D PropertyNormalVector => (PropertyUnitVector3D)GetProperty("NormalVector");
        public object PropertyRadius => GetProperty("Radius");
        public object PropertyMajorRadius => GetProperty("MajorRadius");
        public object PropertyMinorRadius => GetProperty("MinorRadius");
        public object PropertyCentre => GetProperty("Centre");
        public object PropertyRelativePosition => GetProperty("RelativePosition");
        public object PropertyLocation => GetProperty("Location");
        public object PropertyDirection => GetProperty("Direction");
        public object PropertyAngle => GetProperty("Angle");
        public object PropertyDistance => GetProperty("Distance");
        public object PropertyCylindricity => GetProperty("Cylindricity");
        public object PropertyPlanarity => GetProperty("Planarity");
        public object PropertySphericity => GetProperty("Sphericity");

        public object ParameterHeight => GetParameter("Height");
        public object ParameterDistance => GetParameter("Distance");
        public object ParameterPoint => GetParameter("Point");
        public object ParameterBasePoint => GetParameter("BasePoint");
        public object ParameterOrigin => GetParameter("Origin");
        public object ParameterOrientation => GetParameter("Orientation");
        public object ParameterQuadrantAz => GetParameter("QuadrantAz");
        public object ParameterNewOrigin => GetParameter("NewOrigin");
        public object ParameterCompositeOffsets => GetParameter("CompositeOffsets");
        public object ParameterTransformation => GetParameter("Transformation");
        public object Parameters => new ParametersClass(this);

        public Feature FeaturePoint => m_feature;
        public Feature FeaturePlane => m_feature;
        public Feature FeatureAxis => m_feature;
        public Feature FeatureLine => m_feature;
        public Feature FeatureDatum => m_feature;
        internal FeatureClass OwnFeature => m_feature;

        public SimpleLink ReferencePlane => GetLink("ReferencePlane");
        public SimpleLink ReferencePlane1 => GetLink("ReferencePlane1");
        public SimpleLink ReferencePlane2 => GetLink("ReferencePlane2");
        public SimpleLink ReferencePoint => GetLink("ReferencePoint");
        public SimpleLink ReferencePoint1 => GetLink("ReferencePoint1");
        public SimpleLink ReferencePoint2 => GetLink("ReferencePoint2");
        public SimpleLink ReferenceLine => GetLink("ReferenceLine");
        public SimpleLink ReferenceLine1 => GetLink("ReferenceLine1");
        public SimpleLink ReferenceLine2 => GetLink("ReferenceLine2");
        public SimpleLink ReferenceVector => GetLink("ReferenceVector");
        public SimpleLink LinkAlignment1 => GetLink("LinkAlignment1");
        public SimpleLink LinkAlignment2 => GetLink("LinkAlignment2");

        /// Links(i): the i-th link of the item, settable to a feature.
        public object Links => new LinkListClass(this, "Link");
        public object Features => new FeaturesClass(this);
        public object LinkElements => new LinkListClass(this, "Element");
        public object FixedPlaneAxis => GetParameter("FixedPlaneAxis");
        /// The alignment that defines the group's coordinate system: the last one before the group in the
        /// document's order, else the first one inside it.
        public object DefinitionDatumItem =>
            m_doc.AllItems().TakeWhile(i => i != this).LastOrDefault(i => i.InterfaceType == PWI_SequenceItemInterfaceType.pwi_sq_IAlignmentItem)
            ?? Children?.List.FirstOrDefault(i => i.InterfaceType == PWI_SequenceItemInterfaceType.pwi_sq_IAlignmentItem);

        // ----- alignments, best fits -----
        /// Loads the alignment's transformation from a transform file (see DocumentFile.ReadTransform).
        public void LoadFromFile(object measure, string fileName, bool flag = false)
        {
            GetParameter("Transformation").matrix.Load(fileName);
            if (measure != null) Measure(measure);
        }

        public void ExportToFile(object measure, string fileName)
        {
            DocumentFile.WriteTransform(Transform(measure), fileName);
        }

        public Transform Transform(object measure) => GetParameter("Transformation").matrix.Transform;
        public Transform PositioningMatrix(object measure) => Transform(measure);
        public PWI_BESTFIT_Method BestFitMethod { get; set; }
        public BESTFIT_FITTING_TYPE FittingType { get; set; }
        public bool AllowTX { get; set; } = true;
        public bool AllowTY { get; set; } = true;
        public bool AllowTZ { get; set; } = true;
        public bool LockPlaneTranslation { get; set; }
        public double LowerTolerance { get; set; }
        public double UpperTolerance { get; set; }
        public PWI_SurfaceGroupType PointType => ItemType == PWI_EntityItemType.pwi_srf_SurfacePointGuided_ ? PWI_SurfaceGroupType.pos_GuidedPoints : PWI_SurfaceGroupType.pos_PointsOnTheFly;

        // ----- surface groups and probe paths -----
        public double SurfaceOffset { get; set; }
        public void ApplyLevelsNow() { }
        public void ApplyOffsetNow() { }
        public bool CanContainCNCProbePath => IsA(PWI_SequenceItemInterfaceType.pwi_sq_ISurfaceGroup) || IsA(PWI_SequenceItemInterfaceType.pwi_sq_IGeometricItem);
        private PROBEPATHLIB.ProbePathClass m_probePath;
        public object CNCProbePath => m_probePath ?? (m_probePath = new PROBEPATHLIB.ProbePathClass());
        public object CNCProbePathFaults { get; } = new PROBEPATHLIB.ProbePathFaultsClass();
        private readonly CNCProbePathParametersClass m_cncParameters = new CNCProbePathParametersClass();
        public object CNCProbePathParameters() => m_cncParameters;
        public void RefreshCNCProbePath() { }
        public void UpdateProbePath(object measure = null) { }

        public object CopyAndAttachProbePath(object probePath)
        {
            var copy = new PROBEPATHLIB.ProbePathClass();
            ((PROBEPATHLIB.ProbePath)probePath).CopyTo(copy, true);
            m_probePath = copy;
            if (IsA(PWI_SequenceItemInterfaceType.pwi_sq_ISurfaceGroup)) CustomActionRunner.PointsFromProbePath(this, copy);
            return copy;
        }

        public override string ToString() => Name;

        // ----- type tables -----
        internal static string DefaultName(PWI_EntityItemType t)
        {
            string s = t.ToString().TrimEnd('_');
            int u = s.IndexOf('_', 4);
            return u > 0 ? s.Substring(u + 1).Replace('_', ' ') : s;
        }

        private static IEnumerable<string> DefaultProperties(PWI_EntityItemType t)
        {
            string s = t.ToString();
            if (s.Contains("_Point_") || s.Contains("NominalPoint") || s.Contains("RetracePoint") || s.StartsWith("pwi_srf_")) return new[] { "Point" };
            if (s.Contains("_Plane_") || s.Contains("Patch")) return new[] { "NormalVector" };
            if (s.Contains("Line_")) return new[] { "Direction" };
            if (s.Contains("Cylinder")) return new[] { "Radius", "Direction" };
            if (s.Contains("Sphere")) return new[] { "Radius", "Centre" };
            if (s.Contains("Torus")) return new[] { "MajorRadius", "MinorRadius", "Centre", "Direction" };
            if (s.Contains("Circle")) return new[] { "Radius", "Centre" };
            if (s.Contains("Angle")) return new[] { "Angle" };
            if (s.Contains("Distance")) return new[] { "Distance" };
            if (s.Contains("RelativePosition")) return new[] { "RelativePosition" };
            return new string[0];
        }

        internal static PWI_SequenceItemInterfaceType InterfaceTypeOf(PWI_EntityItemType t)
        {
            string s = t.ToString();
            if (s.StartsWith("pwi_grp_"))
            {
                if (s.Contains("GeometricGroup")) return PWI_SequenceItemInterfaceType.pwi_sq_IGeometricGroup;
                if (s.Contains("Section")) return PWI_SequenceItemInterfaceType.pwi_sq_ISurfaceSectionGroup;
                if (s.Contains("PointCloud")) return PWI_SequenceItemInterfaceType.pwi_sq_IPointCloudGroup;
                if (s.Contains("SurfPoints") || s.Contains("EdgePoints")) return PWI_SequenceItemInterfaceType.pwi_sq_ISurfaceGroup;
                return PWI_SequenceItemInterfaceType.pwi_sq_ISequenceGroup;
            }
            if (s.StartsWith("pwi_alg_"))
                return PWI_SequenceItemInterfaceType.pwi_sq_IAlignmentItem;
            if (s.StartsWith("pwi_srf_"))
                return s.Contains("Edge") ? PWI_SequenceItemInterfaceType.pwi_sq_IEdgePointItem : PWI_SequenceItemInterfaceType.pwi_sq_ISurfacePointItem;
            switch (t)
            {
                case PWI_EntityItemType.pwi_ent_BestFit_: return PWI_SequenceItemInterfaceType.pwi_sq_IBestFitItem;
                case PWI_EntityItemType.pwi_ent_DeltaTransform_: return PWI_SequenceItemInterfaceType.pwi_sq_IAlignmentsDeltaTransform;
                case PWI_EntityItemType.pwi_ent_MultiaxisConfiguration_: return PWI_SequenceItemInterfaceType.pwi_sq_MultiaxisConfiguration;
                case PWI_EntityItemType.pwi_ent_ActiveAlignment_: return PWI_SequenceItemInterfaceType.pwi_sq_ActiveAlignment;
                case PWI_EntityItemType.pwi_ent_6_Degrees_Freedom_: return PWI_SequenceItemInterfaceType.pwi_sq_6DegreesFreedom;
                case PWI_EntityItemType.pwi_ent_Repeatability_: return PWI_SequenceItemInterfaceType.pwi_sq_Repeatability;
                case PWI_EntityItemType.pwi_ent_CollisionFreeLink_: return PWI_SequenceItemInterfaceType.pwi_sq_CollisionFreeLink;
                case PWI_EntityItemType.pwi_ent_CollisionAvoidanceParameters_: return PWI_SequenceItemInterfaceType.pwi_sq_ICollisionAvoidanceParameters;
                case PWI_EntityItemType.pwi_ent_IntermediateProbePath_: return PWI_SequenceItemInterfaceType.pwi_sq_IntermediateProbePath;
                case PWI_EntityItemType.pwi_ent_PickedCurve_: return PWI_SequenceItemInterfaceType.pwi_sq_IPickedCurveItem;
                case PWI_EntityItemType.pwi_ent_CurveFromCAD_: return PWI_SequenceItemInterfaceType.pwi_sq_ICurveFromCADItem;
                case PWI_EntityItemType.pwi_ent_DigitisedCurve_: return PWI_SequenceItemInterfaceType.pwi_sq_IDigitisedCurveItem;
                case PWI_EntityItemType.pwi_ent_ReportNote_: return PWI_SequenceItemInterfaceType.pwi_sq_IReportNoteItem;
            }
            if (s.StartsWith("pwi_ent_Compound_")) return PWI_SequenceItemInterfaceType.pwi_sq_ICompoundItem;
            if (s.StartsWith("pwi_ent_GDT")) return PWI_SequenceItemInterfaceType.pwi_sq_IGDTItem;
            if (s.StartsWith("pwi_ent_Feat_") || s.StartsWith("pwi_ent_Line_") || s.StartsWith("pwi_ent_Plane_") || s.StartsWith("pwi_ent_Point_") ||
                s.StartsWith("pwi_ent_Meas_") || s.StartsWith("pwi_ent_LaserScanned") || s.StartsWith("pwi_ent_Nominal") || s.StartsWith("pwi_ent_SimplMeas_") ||
                s.StartsWith("pwi_ent_Datum"))
                return PWI_SequenceItemInterfaceType.pwi_sq_IGeometricItem;
            return PWI_SequenceItemInterfaceType.pwi_sq_ISequenceItem;
        }
    }

    /// Measured(m) / ResultState(m) of an item: read or set its measure state in a measure.
    public class MeasureStateAccessor
    {
        private readonly SequenceItemClass m_item;
        public MeasureStateAccessor(SequenceItemClass item) { m_item = item; }

        public PWI_MeasureState this[object measure]
        {
            get => m_item.MeasureState(measure);
            set => m_item.SetState(measure, value);
        }
    }

    /// The feature (geometry) an item defines; links point at features.
    public class FeatureClass : Feature
    {
        private readonly SequenceItemClass m_item;
        public FeatureClass(SequenceItemClass item) { m_item = item; }
        public string Name => m_item.Name;
        public object Parent => m_item;
        public SequenceItemClass Item => m_item;
    }

    /// A link of an item to another item's feature.
    public class SimpleLinkClass : SimpleLink
    {
        public Feature Feature { get; set; }
        public object PossibleFeatures => new ArrayList();
        public object ImplicitDefinition => this;
    }

    /// A point of an RPS alignment and the directions it locks; Features.Add puts it on the alignment.
    public class RPSConstraintClass : RPSConstraint
    {
        public Feature Feature { get; set; }
        public PWI_RPSDirectionLock LockDirection { get; set; }
        public bool LockX { get; set; }
        public bool LockY { get; set; }
        public bool LockZ { get; set; }
    }

    /// Links(i) / LinkElements: the item's numbered links. Links(i) is the link (its Feature settable);
    /// Links(i) = feature links it; Add(feature) links the next one.
    public class LinkListClass : IEnumerable
    {
        private readonly SequenceItemClass m_item;
        private readonly string m_prefix;

        public LinkListClass(SequenceItemClass item, string prefix) { m_item = item; m_prefix = prefix; }

        public int Count => m_item.LinkList.Keys.Count(k => k.StartsWith(m_prefix + "#"));

        public object this[object index]
        {
            get => m_item.GetLink(m_prefix + "#" + Convert.ToInt32(index));
            set => m_item.GetLink(m_prefix + "#" + Convert.ToInt32(index)).Feature = value as Feature ?? (value as SequenceItemClass)?.OwnFeature;
        }

        public void Add(object feature) => this[Count + 1] = feature;

        /// LinkElements.Features(i): the feature that link i points at.
        public LinkedFeaturesClass Features => new LinkedFeaturesClass(this);

        public class LinkedFeaturesClass
        {
            private readonly LinkListClass m_links;
            internal LinkedFeaturesClass(LinkListClass links) { m_links = links; }
            public int Count => m_links.Count;
            public object this[int index] => m_links.m_item.GetLink(m_links.m_prefix + "#" + index).Feature;
        }

        public IEnumerator GetEnumerator()
        {
            var list = new ArrayList();
            for (int i = 1; i <= Count; i++) list.Add(this[i]);
            return list.GetEnumerator();
        }
    }

    /// Features(i) of an item: 1 is the item's own feature (an alignment's datum, a group's points),
    /// then the features of a group's items. Add keeps the constraints an RPS alignment is given.
    public class FeaturesClass : IEnumerable
    {
        private readonly SequenceItemClass m_item;

        public FeaturesClass(SequenceItemClass item) { m_item = item; }

        private List<object> All()
        {
            var list = new List<object> { m_item.OwnFeature };
            if (m_item.Children != null) list.AddRange(m_item.Children.List.Select(c => (object)c.OwnFeature));
            list.AddRange(m_item.Constraints);
            return list;
        }

        public int Count => All().Count;
        public object this[int index] => All()[index - 1];
        public void Add(object constraint) => m_item.Constraints.Add(constraint);
        public IEnumerator GetEnumerator() => All().GetEnumerator();
    }

    public class ParametersClass : IEnumerable
    {
        private readonly SequenceItemClass m_item;
        public ParametersClass(SequenceItemClass item) { m_item = item; }
        public int Count => m_item.ParameterList.Count;

        /// Parameters(i) by 1-based position (creating "Parameter<i>" when missing) or by name.
        public ParameterClass this[object index] =>
            index is string name ? m_item.GetParameter(name) :
            Convert.ToInt32(index) <= m_item.ParameterList.Count ? m_item.ParameterList.Values.ElementAt(Convert.ToInt32(index) - 1) : m_item.GetParameter("Parameter" + index);

        public IEnumerator GetEnumerator() => m_item.ParameterList.Values.ToArray().GetEnumerator();
    }

    /// A parameter of an item: a value, a point, a vector, a transformation matrix, angles or offsets,
    /// whichever members its callers use.
    public class ParameterClass : IParameter, ParameterPoint3D, ParameterBestFitPosPoints, ParameterDirection
    {
        private List<ParameterClass> m_positionPoints;
        public ParameterClass(string name) { Name = name; }

        public string Name { get; }
        public object Value { get; set; } = 0.0;
        private readonly Point3D m_point = new Point3DClass();
        /// Point = p takes p's coordinates.
        public Point3D Point { get => m_point; set => m_point.SetCoordinates(value.X, value.Y, value.Z); }
        public UnitVector3D Vector { get; } = new UnitVector3DClass();
        public double StartAngle { get; set; }
        public double EndAngle { get; set; }
        public object type { get; set; }
        public PWI_MainDirection Direction { get; set; }
        public object ExplicitDefinition => this;
        public object ImplicitDefinition { get; } = new SimpleLinkClass();
        public MatrixParameterClass matrix { get; } = new MatrixParameterClass();
        public OffsetsClass Offsets { get; } = new OffsetsClass();
        public double I { get => Vector.I; set => Vector.SetCoordinates(value, Vector.J, Vector.K); }
        public double J { get => Vector.J; set => Vector.SetCoordinates(Vector.I, value, Vector.K); }
        public double K { get => Vector.K; set => Vector.SetCoordinates(Vector.I, Vector.J, value); }

        public void SetCoordinates(double x, double y, double z) => Point.SetCoordinates(x, y, z);

        /// As a best-fit position point list: Item(i) is the i-th point (the list starts with three).
        private List<ParameterClass> PositionPoints =>
            m_positionPoints ?? (m_positionPoints = new List<ParameterClass> { new ParameterClass("Point1"), new ParameterClass("Point2"), new ParameterClass("Point3") });

        public object this[object index] => PositionPoints[Convert.ToInt32(index) - 1];

        public object Add()
        {
            var p = new ParameterClass("Point" + (PositionPoints.Count + 1));
            PositionPoints.Add(p);
            return p;
        }

        public IEnumerator GetEnumerator() => PositionPoints.ToArray().GetEnumerator();

        internal ParameterClass Copy()
        {
            var c = new ParameterClass(Name) { Value = Value, StartAngle = StartAngle, EndAngle = EndAngle, type = type };
            c.Point.SetCoordinates(Point.X, Point.Y, Point.Z);
            c.Vector.SetCoordinates(Vector.I, Vector.J, Vector.K);
            c.matrix.Transform.CreateCopy(matrix.Transform);
            return c;
        }
    }

    public class MatrixParameterClass
    {
        public Transform Transform { get; set; } = new TransformClass();
        public void Load(string fileName) { Transform = DocumentFile.ReadTransform(fileName); }
    }

    public class OffsetsClass : IEnumerable
    {
        private readonly List<OffsetClass> m_list = new List<OffsetClass>();

        /// Settable: the composite offset list takes that many entries.
        public int Count
        {
            get => m_list.Count;
            set
            {
                while (m_list.Count < value) m_list.Add(new OffsetClass());
                if (m_list.Count > value) m_list.RemoveRange(value, m_list.Count - value);
            }
        }

        public OffsetClass this[int index]
        {
            get
            {
                while (m_list.Count < index) m_list.Add(new OffsetClass());
                return m_list[index - 1];
            }
        }

        public IEnumerator GetEnumerator() => m_list.ToArray().GetEnumerator();
    }

    public class OffsetClass
    {
        public PWI_CompositeOffsetType CompositeOffsetType { get; set; }
        public double Offset { get; set; }
        public SimpleLinkClass Link { get; } = new SimpleLinkClass();
    }

    public class CNCProbePathParametersClass
    {
        public PWI_StrategyType Strategy { get; private set; }
        public PWI_MethodTemplate Method { get; private set; }
        /// The safe height of a Z-axis-safe strategy.
        public double SafeZ { get; set; }
        public void SetStrategyMethod(PWI_StrategyType strategy, PWI_MethodTemplate method) { Strategy = strategy; Method = method; }
    }

    public class PropertiesClass : Properties
    {
        private readonly IList<PropertyClass> m_list;
        public PropertiesClass(IList<PropertyClass> list) { m_list = list; }
        public int Count => m_list.Count;
        public IProperty this[object index] =>
            (IProperty)(index is string name ? m_list.FirstOrDefault(p => p.Name == name) : m_list[Convert.ToInt32(index) - 1]);

        public IEnumerator GetEnumerator() => m_list.ToArray().GetEnumerator();
    }

    public class BestFitResultClass : IBestFitResult
    {
        private readonly SequenceItemClass m_item;
        public BestFitResultClass(SequenceItemClass item, object measure) { m_item = item; Measure = measure; }
        public object Measure { get; }
        public Transform DeltaTransform => m_item.Transform(Measure);
    }

    /// ResultStack(m): the results of a surface point item in a measure; its default member gives the result.
    public class ResultStackClass
    {
        private readonly SequenceItemClass m_item;
        private readonly object m_measure;
        public ResultStackClass(SequenceItemClass item, object measure) { m_item = item; m_measure = measure; }
        public int Count => m_item.HasResult(m_measure) ? 1 : 0;
        public SurfacePointResult this[int index] => m_item.MeasuredPoint(m_measure);
    }

    /// The result of a surface point: the measured point and its deviation along the nominal normal.
    public class SurfacePointResultClass : SurfacePointResult
    {
        private readonly SequenceItemClass m_item;
        public SurfacePointResultClass(SequenceItemClass item, object measure) { m_item = item; Measure = measure; }
        public object Measure { get; }
        public ISurfacePoint SurfacePoint => new SurfacePointClass(m_item);

        public pwiCOMGeometry.IPoint3D ContactPoint
        {
            get
            {
                var p = m_item.GetProperty("Point");
                double[] v = p.HasMeasured(Measure) ? p.MeasuredValues(Measure) : p.NominalValues;
                var r = new Point3DClass();
                r.SetCoordinates(v[0], v[1], v[2]);
                return r;
            }
        }

        public double Deviation
        {
            get
            {
                var p = m_item.GetProperty("Point");
                if (!p.HasMeasured(Measure)) return 0.0;
                double[] m = p.MeasuredValues(Measure), n = p.NominalValues, d = m_item.GetProperty("Normal").NominalValues;
                double len = Math.Sqrt(d[0] * d[0] + d[1] * d[1] + d[2] * d[2]);
                if (len == 0) return Math.Sqrt((m[0] - n[0]) * (m[0] - n[0]) + (m[1] - n[1]) * (m[1] - n[1]) + (m[2] - n[2]) * (m[2] - n[2]));
                // In a surface group the deviation is taken from the offset surface (nominal + offset).
                return ((m[0] - n[0]) * d[0] + (m[1] - n[1]) * d[1] + (m[2] - n[2]) * d[2]) / len - (m_item.Parent?.SurfaceOffset ?? 0.0);
            }
        }
    }
}
