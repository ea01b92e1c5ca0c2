/*
 * Declares managed views of COM interfaces for sequence items, item collections, surface groups,
 * surface points and their measured results, plus the enums those interfaces pass and a
 * document-close delegate. An item reached through an ISequenceItems collection can be checked
 * with IsA or ItemType and then cast to a narrower surface interface, which the runtime resolves
 * with QueryInterface. Per-measure data such as result validity, dates and measured points is read
 * by passing a measure object, which crosses as a VARIANT. No member here holds managed state:
 * each interface member is a stub whose work happens in the COM object behind it, so declaration
 * order and marshaling attributes are the contract.
 */
namespace SylaDor
{
    using System;
    using System.Collections;
    using System.Diagnostics.CodeAnalysis;
    using System.Drawing;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with no InterfaceType attribute is treated as a dual interface, and early-bound
    /// calls go through vtable slots in declaration order, so members must not be reordered,
    /// inserted or removed without matching the COM layout.
    /// </summary>
    [ComImport, Guid("1609CF6E-4A50-11D2-8410-C0FD0D000000")]
    public interface ISequenceItem
    {
        /// <summary>
        /// The string crosses as a BSTR both ways; the [In] setter hands it to the COM side without
        /// expecting it back.
        /// </summary>
        [DispId(0x60020000)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [param: MarshalAs(UnmanagedType.BStr), In] set; }
        [DispId(0x60020002)]
        ISequenceGroup Group { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020006)]
        Properties Properties { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// C# reads this as item[measure], while IndexerName makes the emitted property
        /// ResultValid; the measure is marshaled as a VARIANT, so what counts as a valid key is
        /// decided by the COM object.
        /// </summary>
        [DispId(0x60020008), IndexerName("ResultValid")]
        bool this[[In, MarshalAs(UnmanagedType.Struct)] object measure] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020008)] get; }
        /// <summary>
        /// The bool comes from the COM object for one PWI_SequenceItemInterfaceType code rather
        /// than from a managed type test, so it can be asked before attempting a cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000e)]
        bool IsA([In] PWI_SequenceItemInterfaceType type);
        /// <summary>
        /// A zero result reads as pwi_InvalidEntityItemType, the only member with that value.
        /// </summary>
        [DispId(0x60020011)]
        PWI_EntityItemType ItemType { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020011)] get; }
        /// <summary>
        /// SpecialName gives this the shape of a property accessor; it carries the same dispatch ID
        /// as MeasureDate below and returns the COM date converted to a DateTime.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020027), SpecialName]
        DateTime get_MeasureDate([In, MarshalAs(UnmanagedType.Struct)] object measure);
        [DispId(0x60020028)]
        Document Document { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020028)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020029)]
        int UniqueID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020029)] get; }
        // Merged from 009's copy of this interface (objects.vb): members only that copy held.
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000b)]
        PWI_MeasureState MeasureState([In, MarshalAs(UnmanagedType.Struct)] object measure);
        /// <summary>
        /// Returns one PWI_SequenceItemInterfaceType code, the same enum that IsA takes.
        /// </summary>
        [DispId(0x6002000f)]
        PWI_SequenceItemInterfaceType InterfaceType { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000f)] get; }
        /// <summary>
        /// Declared with the same dispatch ID and the same measure VARIANT argument as
        /// get_MeasureDate above.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020027)]
        DateTime MeasureDate([In, MarshalAs(UnmanagedType.Struct)] object measure);
        /// <summary>
        /// When the two [Optional] object arguments are omitted in C#, Type.Missing is passed, so
        /// the COM side receives a missing argument rather than null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020022)]
        void Move([In] int newPos, [In, Optional, MarshalAs(UnmanagedType.Struct)] object newparentgroup, [In, Optional, MarshalAs(UnmanagedType.Struct)] object measure);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020024)]
        void Refresh();
        /// <summary>
        /// Takes the measure as a VARIANT and returns nothing, so any effect shows only through
        /// later reads on the item.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020034)]
        void SetupNominalsFromMeasure([In, MarshalAs(UnmanagedType.Struct)] object measure);
        // Position in its group and the parameters, as 008 calls them on ISequenceItem.
        int Index { get; }
        /// <summary>
        /// Typed as object, so callers must cast or use late binding to reach what it returns.
        /// </summary>
        object Parameters { get; }
        // 018 deletes items through ISequenceItem; 008 reads their probe path.
        void Delete();
        /// <summary>
        /// Returned as an untyped object, so it needs a cast before use.
        /// </summary>
        object CNCProbePath { get; }
    }

    /// <summary>
    /// Derives from IEnumerable so foreach can walk the COM collection; GetEnumerator is redeclared
    /// with new so the call reaches the COM enumerator.
    /// </summary>
    [ComImport, Guid("1609CF6D-4A50-11D2-8410-C0FD0D000000")]
    public interface ISequenceItems : IEnumerable
    {
        /// <summary>
        /// Dispatch ID -4 is the standard COM new-enum member; the custom marshaler wraps the
        /// returned IEnumVARIANT as an IEnumerator, so each element arrives as an object that must
        /// be cast, for example to ISequenceItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// Dispatch ID 0 is the default member, so late-bound code can index the collection
        /// directly; the index is a VARIANT, and the COM object decides which key types it accepts.
        /// </summary>
        [DispId(0)]
        ISequenceItem this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] get; }
    }

    /// <summary>
    /// Extends ISequenceGroup; Document is redeclared with new so calls through this interface bind
    /// to a slot of its own.
    /// </summary>
    [ComImport, Guid("1609CF79-4A50-11D2-8410-C0FD0D000000")]
    public interface ISurfaceGroup : ISequenceGroup
    {
        [DispId(0x60020000)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [param: MarshalAs(UnmanagedType.BStr), In] set; }
        [DispId(0x60020028)]
        new Document Document { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020028)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Indexed by a measure VARIANT and emitted as SequenceItemsForMeasure, so group[measure]
        /// returns the SequenceItems for that measure as an interface pointer.
        /// </summary>
        [IndexerName("SequenceItemsForMeasure"), DispId(0x101)]
        SequenceItems this[[In, MarshalAs(UnmanagedType.Struct)] object measure] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x101)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        // The CNC probe-path members 008 and 010 call on ISurfaceGroup.
        object CNCProbePath { get; }
        /// <summary>
        /// The argument and the result are both untyped objects, so the result must be cast to
        /// whatever the COM side returns.
        /// </summary>
        object CopyAndAttachProbePath(object probePath);
        /// <summary>
        /// A Feature is both read and assigned here as a COM interface.
        /// </summary>
        Feature LocalCoordinateSystem { get; set; }
        double SurfaceOffset { get; set; }
        /// <summary>
        /// Omitting the argument passes null rather than Type.Missing as Move does for its optional
        /// arguments, so the COM side receives an empty value, not a missing one.
        /// </summary>
        void UpdateProbePath(object measure = null);
        void RefreshCNCProbePath();
    }

    /// <summary>
    /// Pairs a position with a unit normal, each returned as a COM interface from its own geometry
    /// library.
    /// </summary>
    [Guid("1609CFD4-4A50-11D2-8410-C0FD0D000000"), ComImport]
    public interface ISurfacePoint
    {
        [DispId(0x60020000)]
        pwiCOMGeometry.IPoint3D Point { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        // The surface normal at the point (008 reads it).
        PWIMATHBOXLib.UnitVector3D Normal { get; }
    }

    /// <summary>
    /// Adds tolerances, a point mode and a per-measure result to ISequenceItem.
    /// </summary>
    [ComImport, Guid("1609CFD2-4A50-11D2-8410-C0FD0D000000")]
    public interface ISurfacePointItem : ISequenceItem
    {
        /// <summary>
        /// Plain doubles with [In] setters; nothing here ties the lower bound to the upper or
        /// checks their sign, so any such rule is enforced, if at all, by the COM object.
        /// </summary>
        [DispId(0x60030001)]
        double LowerTolerance { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030001)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030001)] set; }
        [DispId(0x60030003)]
        double UpperTolerance { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)] set; }
        /// <summary>
        /// Zero is pos_PointsOnTheFly, so a zero result reads as on-the-fly rather than as invalid.
        /// </summary>
        [DispId(0x60030007)]
        PWI_SurfaceGroupType PointType { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030007)] get; }
        /// <summary>
        /// Takes the measure as a VARIANT and returns the SurfacePointResult for it as an interface
        /// pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030008)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SurfacePointResult MeasuredPoint([In, MarshalAs(UnmanagedType.Struct)] object measure);
    }

    /// <summary>
    /// Adds a contact point, the surface point it refers to and a deviation to ISequenceResult.
    /// </summary>
    [Guid("1609CFD6-4A50-11D2-8410-C0FD0D000000"), ComImport]
    public interface ISurfacePointResult : ISequenceResult
    {
        [DispId(0x60030004)]
        pwiCOMGeometry.IPoint3D ContactPoint { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60030005)]
        ISurfacePoint SurfacePoint { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030005)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// A single double; its sign convention and units come from the COM object.
        /// </summary>
        [DispId(0x60030006)]
        double Deviation { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030006)] get; }
    }

    
    /// <summary>
    /// Values are sparse hexadecimal codes declared in no numeric order, so compare them by member
    /// rather than ranging over them; only pwi_InvalidEntityItemType is zero.
    /// </summary>
    public enum PWI_EntityItemType
    {
        pwi_alg_3Circles_ = 0x8cac,
        pwi_alg_3Spheres_ = 0x8caa,
        pwi_alg_321_ = 0x8cb1,
        pwi_alg_BestfitFromPoints_ = 0x8cae,
        pwi_alg_FreeFormFit_ = 0x8ca3,
        pwi_alg_FromFile_ = 0x8cab,
        pwi_alg_FromGeometrics_ = 0x8cad,
        pwi_alg_FromPointCloud_ = 0x8cb8,
        pwi_alg_Offset_ = 0x8cca,
        pwi_alg_PlanLinePoint_ = 0x8ca4,
        pwi_alg_PointCloudPickedPts_ = 0x8cc3,
        pwi_alg_RPS_ = 0x8cb0,
        pwi_alg_UserDefined_ = 0x8cc6,
        pwi_ent_6_Degrees_Freedom_ = 0x8cc8,
        pwi_ent_ActiveAlignment_ = 0x8cb7,
        pwi_ent_ActiveAlignmentObject_ = 0x8f6e,
        pwi_ent_BagOfPoints_ = 0x8f5c,
        pwi_ent_BestFit_ = 0x8ca0,
        pwi_ent_CADViewReport_ = 0x8cb6,
        pwi_ent_CADViewState_ = 0x8cb3,
        pwi_ent_CollisionAvoidanceParameters_ = 0x8cda,
        pwi_ent_CollisionFreeLink_ = 0x8cd3,
        pwi_ent_Comment_ = 0x8ca1,
        pwi_ent_Compound_Circle_ = 0x8f3e,
        pwi_ent_Compound_Ellipse_ = 0x8f3f,
        pwi_ent_Compound_Line_ = 0x8f40,
        pwi_ent_Compound_Polygon_ = 0x8f41,
        pwi_ent_Compound_Rectangle_ = 0x8f42,
        pwi_ent_Compound_RoundedSlot_ = 0x8f43,
        pwi_ent_CurveFromCAD_ = 0x8cc9,
        pwi_ent_CustomAction_ = 0x8cb4,
        pwi_ent_CustomPrint_ = 0x8cba,
        pwi_ent_CustomStopReplay_ = 0x8cb9,
        pwi_ent_DatumImplicitCMM_ = 0x8f13,
        pwi_ent_DatumImplicitPCS_ = 0x8f14,
        pwi_ent_DatumOnExistingFeatures_ = 0x8efe,
        pwi_ent_DatumRotate_ = 0x8f10,
        pwi_ent_DatumRotateToFeature2D_ = 0x8f12,
        pwi_ent_DatumRotateToFeature3D_ = 0x8f11,
        pwi_ent_DatumShift_ = 0x8f0f,
        pwi_ent_DatumUserDefined_ = 0x8f15,
        pwi_ent_DeltaTransform_ = 0x8cd2,
        pwi_ent_DigitisedCurve_ = 0x8f5d,
        pwi_ent_Feat_Circle_ConeConic_ = 0x8f35,
        pwi_ent_Feat_Circle_ConicTorus_ = 0x8f36,
        pwi_ent_Feat_Circle_PlaneConic_ = 0x8f05,
        pwi_ent_Feat_Circle_SphereConic_ = 0x8f3a,
        pwi_ent_Feat_Circle_Tori_ = 0x8f38,
        pwi_ent_Feat_CircleOnConeAtHeight_ = 0x8f0a,
        pwi_ent_Feat_CircleOnConeWithDiameter_ = 0x8f0b,
        pwi_ent_Feat_CircleThroughNPoints_ = 0x8efb,
        pwi_ent_Feat_Cone_ = 0x8f00,
        pwi_ent_Feat_Cylinder_ = 0x8eff,
        pwi_ent_Feat_Ellipse_ConicPlane_ = 0x8f3b,
        pwi_ent_Feat_Polygone_ = 0x8efa,
        pwi_ent_Feat_ProbedCircle_ = 0x8efc,
        pwi_ent_Feat_ProbedEllipse_ = 0x8f3d,
        pwi_ent_Feat_Rectangle_ = 0x8ef9,
        pwi_ent_Feat_Slot_ = 0x8ef8,
        pwi_ent_Feat_SinglePointCircle_ = 0x8f02,
        pwi_ent_Feat_Sphere_ = 0x8f01,
        pwi_ent_Feat_Torus_ = 0x8f09,
        pwi_ent_GDTAngularDimension_ = 0x8f88,
        pwi_ent_GDTAngularity_ = 0x8f86,
        pwi_ent_GDTCircularRunout_ = 0x8f8d,
        pwi_ent_GDTConcentricity_ = 0x8f8b,
        pwi_ent_GDTDatum_ = 0x8cc5,
        pwi_ent_GDTLinearDimension_ = 0x8f87,
        pwi_ent_GDTParallelism_ = 0x8f85,
        pwi_ent_GDTPerpendicularity_ = 0x8f84,
        pwi_ent_GDTPosition_ = 0x8f89,
        pwi_ent_GDTPositionCoaxiality_ = 0x8f8a,
        pwi_ent_GDTProfileOfALine_ = 0x8f90,
        pwi_ent_GDTProfileOfASurface_ = 0x8f8f,
        pwi_ent_GDTSymmetry_ = 0x8f8c,
        pwi_ent_GDTTotalRunout_ = 0x8f8e,
        pwi_ent_IntermediateProbePath_ = 0x8cb2,
        pwi_ent_Line_AtAngle_ = 0x8dd4,
        pwi_ent_Line_AtDistance_ = 0x8dd7,
        pwi_ent_Line_Bissector_ = 0x8dd1,
        pwi_ent_Line_Inter2Planes_ = 0x8dcf,
        pwi_ent_Line_ParallelTroughPoint_ = 0x8dd2,
        pwi_ent_Line_PerpendicularTroughPoint_ = 0x8dd3,
        pwi_ent_Line_PointVector_ = 0x8dd6,
        pwi_ent_Line_Probed_ = 0x8dcc,
        pwi_ent_Line_ProjectedOnPlane_ = 0x8dce,
        pwi_ent_Line_ThroughPoints_ = 0x8dcd,
        pwi_ent_Line_WithAngle_ = 0x8dd0,
        pwi_ent_Line_WithOffsetPoints_ = 0x8dd5,
        pwi_ent_LaserScannedCircle_ = 0x8f16,
        pwi_ent_LaserScannedCone_ = 0x8f21,
        pwi_ent_LaserScannedCorner_ = 0x8f1a,
        pwi_ent_LaserScannedCylinder_ = 0x8f1e,
        pwi_ent_LaserScannedEdge_ = 0x8f20,
        pwi_ent_LaserScannedEllipse_ = 0x8f24,
        pwi_ent_LaserScannedGapFlush_ = 0x8f1c,
        pwi_ent_LaserScannedHexagon_ = 0x8f19,
        pwi_ent_LaserScannedPatch_ = 0x8f1b,
        pwi_ent_LaserScannedPoint_ = 0x8f25,
        pwi_ent_LaserScannedRectangle_ = 0x8f18,
        pwi_ent_LaserScannedSCorner_ = 0x8f1f,
        pwi_ent_LaserScannedSlot_ = 0x8f17,
        pwi_ent_LaserScannedSphere_ = 0x8f1d,
        pwi_ent_LaserScannedTorus_ = 0x8f23,
        pwi_ent_Meas_3DAngle2Vectors_ = 0x8e9c,
        pwi_ent_Meas_3DAnglePlaneLine_ = 0x8e9d,
        pwi_ent_Meas_Angle2Lines_ = 0x8e94,
        pwi_ent_Meas_Angle2Planes_ = 0x8e95,
        pwi_ent_Meas_DistancePointLine_ = 0x8e97,
        pwi_ent_Meas_DistancePointPlane_ = 0x8e98,
        pwi_ent_Meas_DistancePointPoint_ = 0x8f3c,
        pwi_ent_Meas_Distance2Points_ = 0x8e96,
        pwi_ent_Meas_RelativePosition_ = 0x8e9b,
        pwi_ent_MultiaxisConfiguration_ = 0x8cb5,
        pwi_ent_NominalPoint_ = 0x8f03,
        pwi_ent_NominalVector_ = 0x8f04,
        pwi_ent_PickedCurve_ = 0x8cd1,
        pwi_ent_Plane_Bissector_ = 0x8d6e,
        pwi_ent_Plane_LinePoint_ = 0x8d73,
        pwi_ent_Plane_LineVector_ = 0x8d72,
        pwi_ent_Plane_Nominal_ = 0x8d70,
        pwi_ent_Plane_OffsetDistance_ = 0x8d6b,
        pwi_ent_Plane_ParallelThroughPoint_ = 0x8d6c,
        pwi_ent_Plane_ParallelThroughRefPoint_ = 0x8d6f,
        pwi_ent_Plane_PointVector_ = 0x8d6a,
        pwi_ent_Plane_Probed_ = 0x8d68,
        pwi_ent_Plane_WithOffsetPoints_ = 0x8d71,
        pwi_ent_Point_Best2Axis_ = 0x8e39,
        pwi_ent_Point_Best2Plane_ = 0x8e3a,
        pwi_ent_Point_FeatureIntersection_ = 0x8f0e,
        pwi_ent_Point_Inter2LinesProjected_ = 0x8e31,
        pwi_ent_Point_Inter2Lines3D_ = 0x8e38,
        pwi_ent_Point_Inter3Planes_ = 0x8e37,
        pwi_ent_Point_InterPlaneLine_ = 0x8e36,
        pwi_ent_Point_Middle_ = 0x8e35,
        pwi_ent_Point_ProjectedOnLine_ = 0x8e30,
        pwi_ent_Point_ProjectedOnPlane_ = 0x8e34,
        pwi_ent_Point_RetracePoint_ = 0x8f06,
        pwi_ent_ProbeAndParameters_ = 0x8ccb,
        pwi_ent_ProbeAndParametersDefault_ = 0x8ccc,
        pwi_ent_ProbeChangeItem_ = 0x8ca8,
        pwi_ent_Repeatability_ = 0x8cc2,
        pwi_ent_ReportNote_ = 0x8cd9,
        pwi_ent_SimplMeas_AnglePlaneLine_complex_ = 0x8d3f,
        pwi_ent_SimplMeas_AngleLineLine_complex_ = 0x8d40,
        pwi_ent_SimplMeas_AnglePlanePlane_complex_ = 0x8d41,
        pwi_ent_SimplMeas_Distance2Planes_ = 0x8ec6,
        pwi_ent_SimplMeas_Distance2Planes_complex_ = 0x8d37,
        pwi_ent_SimplMeas_DistanceInOut2Circles_ = 0x8ec7,
        pwi_ent_SimplMeas_DistanceInOut2Circles_complex_ = 0x8d38,
        pwi_ent_SimplMeas_DistanceLinePoint_complex_ = 0x8d3e,
        pwi_ent_SimplMeas_Distance2CircleCentres_complex_ = 0x8d3a,
        pwi_ent_SimplMeas_Distance2SinglePoints_ = 0x8d3b,
        pwi_ent_SimplMeas_DistancePlanePoint_complex_ = 0x8d3d,
        pwi_ent_SimplMeas_FurthestPoint2Axis_complex_ = 0x8d43,
        pwi_ent_SimplMeas_FurthestPoint2Plane_complex_ = 0x8d45,
        pwi_ent_SimplMeas_Intersec_Circle_Line_ = 0x8ec9,
        pwi_ent_SimplMeas_Intersec_Circle_Line_complex_ = 0x8d3c,
        pwi_ent_SimplMeas_NearestPoint2Axis_complex_ = 0x8d42,
        pwi_ent_SimplMeas_NearestPoint2Plane_complex_ = 0x8d44,
        pwi_ent_SimplMeas_PLPAlign_Plane_Circle_Circle_ = 0x8d66,
        pwi_ent_SimplMeas_PLPAlign_Plane_Line_Circle_ = 0x8d65,
        pwi_ent_SimplMeas_PLPAlign_Plane_Line_PerpLine_ = 0x8d64,
        pwi_ent_SimplMeas_Thickness_MinMax2Circles_ = 0x8ec8,
        pwi_ent_SimplMeas_Thickness_MinMax2Circles_complex_ = 0x8d39,
        pwi_ent_SyncColumnReplay_ = 0x8cc7,
        pwi_ent_TruePosition_ = 0x8f0c,
        pwi_ent_VirtualGauge_ = 0x8f22,
        pwi_grp_EdgePointsCNC_ = 0x8cd5,
        pwi_grp_EdgePointsGuided_ = 0x8ccf,
        pwi_grp_EdgePointsOnTheFly_ = 0x8cd0,
        pwi_grp_GeometricGroup_ = 0x8ca6,
        pwi_grp_Section_ = 0x8ca9,
        pwi_grp_SectionCNC_ = 0x8cd6,
        pwi_grp_SectionGuided_ = 0x8cd8,
        pwi_grp_SimpleMeasureGroup_ = 0x8cbb,
        pwi_grp_SurfPointsCNC_ = 0x8cd4,
        pwi_grp_SurfPointsGuided_ = 0x8ccd,
        pwi_grp_SurfPointsOnTheFly_ = 0x8cce,
        pwi_grp_PointCloudGroup_ = 0x8caf,
        /// <summary>
        /// Zero, and therefore the value of default(PWI_EntityItemType) and of any field of this
        /// type that is left unset.
        /// </summary>
        pwi_InvalidEntityItemType = 0,
        pwi_srf_EdgePointGuided_ = 0x8d04,
        pwi_srf_EdgePointOnTheFly_ = 0x8d05,
        pwi_srf_SurfacePointGuided_ = 0x8d06,
        pwi_srf_SurfacePointOnTheFly_ = 0x8d07
    }

    
    /// <summary>
    /// Covers every integer from 0 to 11 exactly once, though declared out of order; zero is
    /// pwi_property_Point3D, so an unset value reads as a point rather than as invalid.
    /// </summary>
    public enum PWI_PropertyType
    {
        pwi_property_Angle = 2,
        pwi_property_CheckedValue = 10,
        pwi_property_GeometricTolerance = 5,
        pwi_property_LinearDimension = 3,
        pwi_property_LinearSlotDimension = 9,
        pwi_property_MaxDeviation = 11,
        pwi_property_NoCoordTypePoint3D = 8,
        pwi_property_Point3D = 0,
        pwi_property_RadialDimension = 4,
        pwi_property_UnitVector3D = 6,
        pwi_property_UserAssisted = 7,
        pwi_property_Vector3D = 1
    }

    
    /// <summary>
    /// The codes IsA takes and InterfaceType returns; they are not sequential (1, 3, 7, 0x11 and
    /// 0x10000001 all appear), and no member is zero, so default(PWI_SequenceItemInterfaceType)
    /// names no member.
    /// </summary>
    public enum PWI_SequenceItemInterfaceType
    {
        pwi_sq_IAlignmentFromFile = 0xc01,
        pwi_sq_IAlignmentItem = 0x401,
        pwi_sq_IBestFitItem = 0x2001,
        pwi_sq_ICollisionAvoidanceParameters = 0x8000001,
        pwi_sq_ICompoundItem = 0x800009,
        pwi_sq_ICurveFromCADItem = 0x400001,
        pwi_sq_IDigitisedCurveItem = 0x109,
        pwi_sq_IEdgePointItem = 0x21,
        pwi_sq_IGDTItem = 0x1009,
        pwi_sq_IGeometricGroup = 0x203,
        pwi_sq_IGeometricItem = 9,
        pwi_sq_IHemEdgePointItem = 0x40001,
        pwi_sq_IntermediateProbePath = 0x8001,
        pwi_sq_IPickedCurveItem = 0x200001,
        pwi_sq_IPointCloudGroup = 0x43,
        pwi_sq_IPointCloudItem = 0x81,
        pwi_sq_IReportNoteItem = 0x4000001,
        pwi_sq_IAlignmentsDeltaTransform = 0x1000001,
        pwi_sq_ISequenceGroup = 3,
        pwi_sq_ISequenceItem = 1,
        pwi_sq_ISurfaceGroup = 7,
        pwi_sq_ISurfacePointItem = 0x11,
        pwi_sq_ISurfaceSectionGroup = 0x4007,
        pwi_sq_MultiaxisConfiguration = 0x10001,
        pwi_sq_ActiveAlignment = 0x20001,
        pwi_sq_6DegreesFreedom = 0x100009,
        pwi_sq_Repeatability = 0x80001,
        pwi_sq_CollisionFreeLink = 0x2000001,
        pwi_sq_IOrientationPointItem = 0x10000001
    }

    
    /// <summary>
    /// Two values; pos_PointsOnTheFly is zero and therefore the default.
    /// </summary>
    public enum PWI_SurfaceGroupType
    {
        pos_GuidedPoints = 1,
        pos_PointsOnTheFly = 0
    }

    
    /// <summary>
    /// The closing Document is passed to the handler as a COM interface pointer.
    /// </summary>
    public delegate void _IApplicationEvents_DocumentCloseEventHandler([In, MarshalAs(UnmanagedType.Interface)] Document pdoc);
}
