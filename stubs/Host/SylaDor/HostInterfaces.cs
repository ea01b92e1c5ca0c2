// Host stand-in: declarations of the host's object model (SylaDor namespace) that no part holds, in the
// shape the parts call them (see shared/survey/host-api.md section 3). Types the parts create with New are
// [ComImport, CoClass] interfaces over the plain managed classes of this folder. Item and group names are
// interfaces that all inherit _SequenceItem, which the one managed item class (SequenceItemClass)
// implements, so any item can be cast to any item interface, as VB code does.
// Sub-objects that the parts reach late-bound (parameters, links, properties) are typed object here.
using System;
using System.Collections;
using System.Runtime.InteropServices;
using PWIMATHBOXLib;

namespace SylaDor
{
    public delegate void _IApplicationEvents_DocumentActivateEventHandler(Document doc);
    public delegate void _IApplicationEvents_DocumentDeactivateEventHandler(Document doc);
    public delegate void _IApplicationEvents_DocumentOpenEventHandler(Document doc);
    public delegate void _IApplicationEvents_NewDocumentEventHandler(Document doc);
    public delegate void _IApplicationEvents_DocumentBeforeCloseEventHandler(Document doc, ref bool Cancel);
    public delegate void _IApplicationEvents_ApplicationBeforeCloseEventHandler(ref bool accepted);
    public delegate void _IApplicationEvents_CMMConnectionAboutToChangeEventHandler(bool connected, ref bool accepted);
    public delegate void _IApplicationEvents_OnActiveItemChangeEventHandler(ISequenceItem Item);
    public delegate void _IDocumentEvents_OnActiveItemChangeEventHandler(ISequenceItem pMeasure);
    public delegate void _IDocumentEvents_OnUnitChangeEventHandler(PWI_Units newUnits);

    public interface _IApplicationEvents_Event
    {
        event _IApplicationEvents_DocumentActivateEventHandler DocumentActivate;
        event _IApplicationEvents_DocumentDeactivateEventHandler DocumentDeactivate;
        event _IApplicationEvents_DocumentOpenEventHandler DocumentOpen;
        event _IApplicationEvents_NewDocumentEventHandler NewDocument;
        event _IApplicationEvents_DocumentBeforeCloseEventHandler DocumentBeforeClose;
        event _IApplicationEvents_ApplicationBeforeCloseEventHandler ApplicationBeforeClose;
        event _IApplicationEvents_CMMConnectionAboutToChangeEventHandler CMMConnectionAboutToChange;
        event _IApplicationEvents_OnActiveItemChangeEventHandler OnActiveItemChange;
    }

    [ComImport, Guid("1609CF64-4A50-11D2-8410-C0FD0D000000"), CoClass(typeof(ApplicationClass))]
    public interface Application : _IApplicationEvents_Event
    {
        Application Application { get; }
        Document ActiveDocument { get; }
        measure ActiveMeasure { get; }
        Documents Documents { get; }
        bool Visible { get; set; }
        bool DelayInspection { get; set; }
        void ExecuteCommandID(int id);
        lcnProductType ProductType { get; }
        int YearNumber { get; }
        string path { get; }
        string Locale { get; }
        PWICOMMANDBARSLib.CommandBars CommandBars { get; }
        CMMDRIVER3Lib.CMMDriver CMMDriver { get; }
        object CreateLocalObject(string progId);
        string ResourceStringById(int id);
    }

    public interface Documents : IEnumerable
    {
        int Count { get; }
        Document this[object index] { get; }
        Document Add();
        Document Open(string path, bool readOnly = false);
        void Close();
    }

    public interface _IDocumentEvents_Event
    {
        event _IDocumentEvents_OnActiveItemChangeEventHandler OnActiveItemChange;
        event _IDocumentEvents_OnUnitChangeEventHandler OnUnitChange;
    }

    public interface Document : IPIDocument, _IDocumentEvents_Event
    {
        new measure ActiveMeasure { get; set; }
        ISequenceGroup ActiveGroup { get; set; }
        ISequenceItem ActiveItem { get; set; }
        DynamicPoints DynamicPoints { get; }
        FeatureTab FeatureTab { get; }
        bool ProbePathVerificationMode { get; set; }
        bool AdjustAngles { get; set; }
        bool ShowAnglesWithMinutes { get; set; }
        PWI_GridMode GridMode { get; set; }
        PWI_PROBE_PATH_VISIBILITY ProbePathVisibility { get; set; }
        object Simulator { get; }
        object PCSDatum { get; }
        ReportVariables ReportVariables { get; }
        void Close(bool saveChanges = false, string fileName = "");
        void SaveAs(string fileName, bool overwrite = false);
        SequenceItem FindSequenceItemByUniqueID(int uniqueID);
        void CreateReport(string fileName = "", object measure = null);
        ISurfacePoint FindClosestPoint(object point);
        void XMLOutput(object xmlNode, int level, object measure);
    }

    public interface Measures : IEnumerable
    {
        int Count { get; }
        measure this[object index] { get; }
        measure Add();
    }

    [Guid("1609CF6B-4A50-11D2-8410-C0FD0D000000")]
    public interface measure : IMeasure
    {
        object ActiveAlignment { get; set; }
        ReportVariables ReportVariables { get; }
        PWI_MeasureState MeasureState { get; set; }
        void Delete();
        void Invalidate();
    }

    public interface IPIMeasure : measure { }

    public interface ReportVariables : IEnumerable
    {
        int Count { get; }
        ReportVariable Add(string name, object value);
    }

    public interface ReportVariable
    {
        string Name { get; set; }
        object Value { get; set; }
    }

    public interface CADFiles : IEnumerable
    {
        int Count { get; }
        CADFile this[object index] { get; }
        CADFile Add();
        object LocalDatum { get; }
        object BoundingBox { get; }
    }

    public interface CADFile
    {
        string Filename { get; set; }
        object LocalDatum { get; }
        object BoundingBox { get; }
    }

    public interface DynamicPoints : IEnumerable
    {
        int Count { get; }
        DynamicPoint Item(int index);
        DynamicPoint CreateDynamicPoint(double x, double y, double z, double i, double j, double k);
        void CreateGuidedPoints(object group = null);
        void DeleteAll();
    }

    public interface DynamicPoint
    {
        Point3D Point { get; }
        UnitVector3D Vector { get; }
        double SurfaceOffset { get; set; }
    }

    public interface IFeatureTab
    {
        bool Enabled { get; set; }
        void Execute(int commandId = 0);
    }

    public interface FeatureTab : IFeatureTab { }

    public interface IPIEntity
    {
        string Name { get; }
    }

    public interface IFeature : IPIEntity
    {
        object Parent { get; }
    }

    public interface Feature : IFeature { }

    public interface SimpleLink
    {
        Feature Feature { get; set; }
        object PossibleFeatures { get; }
    }

    public interface IParameter
    {
        object Value { get; set; }
    }

    public interface Parameters : IEnumerable
    {
        int Count { get; }
        IParameter this[object index] { get; }
    }

    public interface ParameterDirection : IParameter
    {
        PWI_MainDirection Direction { get; set; }
    }

    public interface ParameterPoint3D : IParameter
    {
        Point3D Point { get; }
        void SetCoordinates(double x, double y, double z);
    }

    public interface ParameterBestFitPosPoints : IEnumerable
    {
        object this[object index] { get; }
        object Add();
    }

    [ComImport, Guid("5B7E2C41-8D3A-4F69-B1E0-6A2D9C4F7E13"), CoClass(typeof(RPSConstraintClass))]
    public interface RPSConstraint
    {
        Feature Feature { get; set; }
        PWI_RPSDirectionLock LockDirection { get; set; }
        bool LockX { get; set; }
        bool LockY { get; set; }
        bool LockZ { get; set; }
    }

    public interface Properties : IEnumerable
    {
        int Count { get; }
        IProperty this[object index] { get; }
    }

    public interface PropertyPoint3D : IPropertyPoint3D
    {
        [System.Runtime.CompilerServices.IndexerName("Item")]
        new double this[int index] { get; set; }
        CoordAccessor Nominal { get; }
        void SetNominals(double a, double b, double c);
        bool UseNominals { get; set; }
    }

    public interface PropertyUnitVector3D : IPropertyUnitVector3D
    {
        [System.Runtime.CompilerServices.IndexerName("Item")]
        new double this[int index] { get; set; }
        void SetNominals(double a, double b, double c);
    }

    public interface ISequenceResult
    {
        object Measure { get; }
    }

    public interface SurfacePointResult : ISurfacePointResult { }

    public interface IBestFitResult : ISequenceResult
    {
        Transform DeltaTransform { get; }
    }

    /// The collection of items of a document or a group. The indexer takes a position (1-based) or a name.
    public interface SequenceItems : ISequenceItems
    {
        new SequenceItem this[object index] { get; }
        SequenceItem AddGeometricItem(object type, int position = -1);
        SequenceItem AddItem(object type, int position = -1);
        SequenceItem AddGroup(object type, int position = -1);
        SequenceItem AddAlignment(object type, int position = -1);
    }

    public interface IGeometricPointItem : IGeometricItem
    {
        Feature FeaturePoint { get; }
        PropertyPoint3D PropertyPoint { get; }
    }

    public interface IGeometricPlaneItem : IGeometricItem
    {
        Feature FeaturePlane { get; }
        PropertyUnitVector3D PropertyNormalVector { get; }
    }

    // Ported from 009's objects.vb (the members that 009's copy held beyond their base interfaces).
    [ComImport, Guid("00793442-17F5-42E7-A963-E968228DBFF5")]
    public interface IPlane_LineVectorItem : IGeometricPlaneItem
    {
        SimpleLink ReferenceLine { get; }
        SimpleLink ReferenceVector { get; }
    }

    [ComImport, Guid("70679B96-BC9E-4A07-B201-F810510034D8")]
    public interface IPoint_Inter2Lines3DItem : IGeometricPointItem
    {
        SimpleLink ReferenceLine1 { get; }
        SimpleLink ReferenceLine2 { get; }
    }

    /// Every member any part calls on any item or group; all item and group names inherit it.
    public interface _SequenceItem : IPoint_Inter2Lines3DItem, IPlane_LineVectorItem, ISurfaceGroup, ISurfacePointItem
    {
        new string Name { get; set; }
        new Document Document { get; }
        new ISequenceGroup Group { get; }
        new Properties Properties { get; }
        new bool OutputToReport { get; set; }
        new int Index { get; }
        bool Visible { get; set; }
        void Delete();
        SequenceItem Clone();
        void NotifyContentsChange();
        void Invalidate();
        void Invalidate(object measure);
        new Feature LocalCoordinateSystem { get; set; }
        DateTime Date(object measure);
        object Measured { get; }
        object ResultState { get; }
        object Result(object measure);
        object ResultStack(object measure);
        DateTime Measure(object measure);
        bool CanContainCNCProbePath { get; }
        new object CNCProbePath { get; }
        object CNCProbePathFaults { get; }
        object CNCProbePathParameters();
        new void RefreshCNCProbePath();
        new void UpdateProbePath(object measure = null);
        new object CopyAndAttachProbePath(object probePath);
        new object Parameters { get; }
        object Features { get; }
        object Links { get; }
        object DefinitionDatumItem { get; }
        string CustomAction { get; set; }
        // Features and links
        Feature FeatureAxis { get; }
        Feature FeatureLine { get; }
        Feature FeatureDatum { get; }
        SimpleLink ReferencePlane { get; }
        SimpleLink ReferencePlane1 { get; }
        SimpleLink ReferencePlane2 { get; }
        SimpleLink ReferencePoint { get; }
        SimpleLink ReferencePoint1 { get; }
        SimpleLink ReferencePoint2 { get; }
        SimpleLink LinkAlignment1 { get; }
        SimpleLink LinkAlignment2 { get; }
        object LinkElements { get; }
        object FixedPlaneAxis { get; }
        // Properties
        object PropertyRadius { get; }
        object PropertyMajorRadius { get; }
        object PropertyMinorRadius { get; }
        object PropertyCentre { get; }
        object PropertyRelativePosition { get; }
        object PropertyLocation { get; }
        object PropertyDirection { get; }
        object PropertyAngle { get; }
        object PropertyDistance { get; }
        object PropertyCylindricity { get; }
        object PropertyPlanarity { get; }
        object PropertySphericity { get; }
        // Parameters
        object ParameterHeight { get; }
        object ParameterDistance { get; }
        object ParameterPoint { get; }
        object ParameterBasePoint { get; }
        object ParameterOrigin { get; }
        object ParameterOrientation { get; }
        object ParameterQuadrantAz { get; }
        object ParameterNewOrigin { get; }
        object ParameterCompositeOffsets { get; }
        object ParameterTransformation { get; }
        // Alignments and best fits
        void LoadFromFile(object measure, string fileName, bool flag = false);
        void ExportToFile(object measure, string fileName);
        Transform Transform(object measure);
        Transform PositioningMatrix(object measure);
        PWI_BESTFIT_Method BestFitMethod { get; set; }
        BESTFIT_FITTING_TYPE FittingType { get; set; }
        bool AllowTX { get; set; }
        bool AllowTY { get; set; }
        bool AllowTZ { get; set; }
        bool LockPlaneTranslation { get; set; }
        // Surface groups
        new double SurfaceOffset { get; set; }
        void ApplyLevelsNow();
        void ApplyOffsetNow();
    }

    public interface IAlignmentItem : _SequenceItem { }
    public interface SequenceItem : _SequenceItem
    {
        [System.Runtime.CompilerServices.IndexerName("Item")]
        new DateTime this[object measure] { get; }
    }
    public interface SequenceGroup : _SequenceItem { }
    public interface GeometricGroup : _SequenceItem { }
    public interface IGeometricGroup : _SequenceItem { }
    public interface SurfaceGroup : _SequenceItem { }
    public interface SurfacePointItem : _SequenceItem { }
    public interface AlignmentFromFile : _SequenceItem { }
    public interface AlignmentGeometricPLP : _SequenceItem { }
    public interface IAlignmentGeometricPLP : _SequenceItem { }
    public interface AlignmentItem : _SequenceItem
    {
        /// The alignment's position in its group.
        int Item();
    }
    public interface AlignmentRPS : _SequenceItem { }
    public interface AlignmentsDeltaTransform : _SequenceItem { }
    public interface IAlignmentsDeltaTransform : _SequenceItem { }
    public interface AlignmentUserDefined : _SequenceItem { }
    public interface IAlignmentUserDefined : _SequenceItem { }
    public interface BestFitItem : _SequenceItem { }
    public interface IBestFitItem : _SequenceItem { }
    public interface CADViewReportItem : _SequenceItem { }
    public interface ICustomActionItem : _SequenceItem { }
    public interface DatumShift : _SequenceItem { }
    public interface DatumUserDefined : _SequenceItem { }
    public interface IMultiaxisConfigurationItem : _SequenceItem { }
    public interface INominalVectorItem : _SequenceItem { }
    public interface Feat_Cylinder : _SequenceItem { }
    public interface IFeat_CylinderItem : _SequenceItem { }
    public interface LaserScannedCylinder : _SequenceItem { }
    public interface Feat_LaserScannedPatch : _SequenceItem { }
    public interface IFeat_LaserScannedPatchItem : _SequenceItem { }
    public interface Feat_LaserScannedTorus : _SequenceItem { }
    public interface Feat_Torus : _SequenceItem { }
    public interface Feat_Sphere : _SequenceItem { }
    public interface Feat_Polygone : _SequenceItem { }
    public interface Feat_ProbedCircle : _SequenceItem { }
    public interface Feat_Rectangle : _SequenceItem { }
    public interface Feat_SinglePointCircle : _SequenceItem { }
    public interface Feat_Slot : _SequenceItem { }
    public interface Line_Inter2Planes : _SequenceItem { }
    public interface Line_Probed : _SequenceItem { }
    public interface Line_ThroughPoints : _SequenceItem { }
    public interface Line_WithOffsetPoint : _SequenceItem { }
    public interface Meas_Angle2Lines : _SequenceItem { }
    public interface Meas_Angle2Planes : _SequenceItem { }
    public interface Meas_Distance2Points : _SequenceItem { }
    public interface Meas_RelativePosition : _SequenceItem { }
    public interface NominalPoint : _SequenceItem { }
    public interface Plane_LinePoint : _SequenceItem { }
    public interface Plane_LineVector : _SequenceItem { }
    public interface Plane_OffsetDistance : _SequenceItem { }
    public interface Plane_Probed : _SequenceItem { }
    public interface IPlane_ProbedItem : _SequenceItem { }
    public interface Point_Inter2Lines3D : _SequenceItem { }
    public interface Point_Inter2LinesProjected : _SequenceItem { }
    public interface Point_InterPlaneLine : _SequenceItem { }
    public interface Point_ProjectedOnLine : _SequenceItem { }
    public interface Point_RetracePoint : _SequenceItem { }
}
