/*
 * Declares the item-type codes used with the SylaDor library as an int-backed enum whose numbers
 * are set explicitly, so no value depends on declaration order. The TypeIdentifier attribute turns
 * on type equivalence: the runtime treats this enum as the same type as any other enum that
 * carries this GUID and name. Member names and values must therefore stay exactly as they are.
 * Changing a name or a number breaks the match with the equivalent type.
 */
namespace SylaDor
{
    /// <summary>
    /// Перечисление типов элементов SylaDor
    /// </summary>
    [System.Runtime.InteropServices.TypeIdentifier("ae1ad1b4-74bb-4af4-811b-81c1fba99848", "SylaDor.PWI_EntityItemType")]
public enum PWI_EntityItemType
{
    /// <summary>
    /// Zero is the enum's default, so an unassigned field of this type reads as this member. Any
    /// other unlisted integer still casts without error, but it has no name, and Enum.IsDefined
    /// returns false for it.
    /// </summary>
    pwi_InvalidEntityItemType = 0,
    /// <summary>
    /// The numbers are not sorted: this member is 36046 while the next is 36045. Never step through
    /// related types by declaration order or by adding to a neighbour's value; compare against the
    /// named members instead.
    /// </summary>
    pwi_grp_SurfPointsOnTheFly_ = 36046,
    pwi_grp_SurfPointsGuided_ = 36045,
    pwi_grp_SurfPointsCNC_ = 36052,
    pwi_grp_EdgePointsOnTheFly_ = 36048,
    pwi_grp_EdgePointsGuided_ = 36047,
    pwi_grp_EdgePointsCNC_ = 36053,
    pwi_grp_Section_ = 36009,
    pwi_grp_SectionCNC_ = 36054,
    pwi_grp_SectionGuided_ = 36056,
    /// <summary>
    /// The grp, alg, srf and ent prefixes are not separate numeric ranges. This group value, 36006,
    /// lies between the algorithm values 36004 and 36010, so a range test cannot tell which prefix
    /// a value carries.
    /// </summary>
    pwi_grp_GeometricGroup_ = 36006,
    pwi_grp_PointCloudGroup_ = 36015,
    pwi_grp_SimpleMeasureGroup_ = 36027,
    pwi_alg_PlanLinePoint_ = 36004,
    pwi_alg_3Spheres_ = 36010,
    pwi_alg_3Circles_ = 36012,
    pwi_alg_FreeFormFit_ = 36003,
    pwi_alg_FromFile_ = 36011,
    pwi_alg_FromGeometrics_ = 36013,
    pwi_alg_BestfitFromPoints_ = 36014,
    pwi_alg_RPS_ = 36016,
    pwi_alg_321_ = 36017,
    pwi_alg_FromPointCloud_ = 36024,
    pwi_alg_PointCloudPickedPts_ = 36035,
    pwi_alg_UserDefined_ = 36038,
    pwi_alg_Offset_ = 36042,
    /// <summary>
    /// The four srf members fill 36100 to 36103 with no gaps, but their declaration order is 36102,
    /// 36100, 36103, 36101.
    /// </summary>
    pwi_srf_SurfacePointGuided_ = 36102,
    pwi_srf_EdgePointGuided_ = 36100,
    pwi_srf_SurfacePointOnTheFly_ = 36103,
    pwi_srf_EdgePointOnTheFly_ = 36101,
    pwi_ent_NominalPoint_ = 36611,
    pwi_ent_NominalVector_ = 36612,
    pwi_ent_Plane_Probed_ = 36200,
    pwi_ent_Plane_Bissector_ = 36206,
    pwi_ent_Plane_ParallelThroughPoint_ = 36204,
    pwi_ent_Plane_ParallelThroughRefPoint_ = 36207,
    pwi_ent_Plane_Nominal_ = 36208,
    pwi_ent_Plane_OffsetDistance_ = 36203,
    pwi_ent_Plane_PointVector_ = 36202,
    pwi_ent_Plane_WithOffsetPoints_ = 36209,
    pwi_ent_Plane_LineVector_ = 36210,
    pwi_ent_Plane_LinePoint_ = 36211,
    pwi_ent_Line_Probed_ = 36300,
    pwi_ent_Line_ThroughPoints_ = 36301,
    pwi_ent_Line_ProjectedOnPlane_ = 36302,
    pwi_ent_Line_Inter2Planes_ = 36303,
    pwi_ent_Line_WithAngle_ = 36304,
    pwi_ent_Line_Bissector_ = 36305,
    pwi_ent_Line_ParallelTroughPoint_ = 36306,
    pwi_ent_Line_PerpendicularTroughPoint_ = 36307,
    pwi_ent_Line_WithOffsetPoints_ = 36309,
    pwi_ent_Line_PointVector_ = 36310,
    pwi_ent_Line_AtAngle_ = 36308,
    pwi_ent_Line_AtDistance_ = 36311,
    pwi_ent_Point_ProjectedOnLine_ = 36400,
    pwi_ent_Point_Inter2LinesProjected_ = 36401,
    pwi_ent_Point_ProjectedOnPlane_ = 36404,
    pwi_ent_Point_Middle_ = 36405,
    pwi_ent_Point_InterPlaneLine_ = 36406,
    pwi_ent_Point_Inter3Planes_ = 36407,
    pwi_ent_Point_Inter2Lines3D_ = 36408,
    /// <summary>
    /// At 36614 this point type lies among the 366xx values, outside the 36400 to 36410 span of
    /// most Point members. A range check on that span would miss it, and the same holds for
    /// FeatureIntersection at 36622.
    /// </summary>
    pwi_ent_Point_RetracePoint_ = 36614,
    pwi_ent_Point_FeatureIntersection_ = 36622,
    pwi_ent_Point_Best2Axis_ = 36409,
    pwi_ent_Point_Best2Plane_ = 36410,
    pwi_ent_Meas_Angle2Lines_ = 36500,
    pwi_ent_Meas_Angle2Planes_ = 36501,
    pwi_ent_Meas_3DAngle2Vectors_ = 36508,
    pwi_ent_Meas_3DAnglePlaneLine_ = 36509,
    pwi_ent_Meas_Distance2Points_ = 36502,
    pwi_ent_Meas_DistancePointLine_ = 36503,
    pwi_ent_Meas_DistancePointPlane_ = 36504,
    pwi_ent_Meas_RelativePosition_ = 36507,
    /// <summary>
    /// At 36668 this distance sits far from the 365xx values of the other Meas members, so it must
    /// be matched by name, not by range.
    /// </summary>
    pwi_ent_Meas_DistancePointPoint_ = 36668,
    pwi_ent_SimplMeas_Distance2Planes_ = 36550,
    pwi_ent_SimplMeas_DistanceInOut2Circles_ = 36551,
    pwi_ent_SimplMeas_Thickness_MinMax2Circles_ = 36552,
    pwi_ent_SimplMeas_Intersec_Circle_Line_ = 36553,
    /// <summary>
    /// The complex variants run from 36151 to 36165, below their plain counterparts at 36550 to
    /// 36553. The gap is not a fixed offset: 36550 minus 36151 is 399, but 36553 minus 36156 is
    /// 397. Each code must therefore be used as given, not derived from the other set.
    /// </summary>
    pwi_ent_SimplMeas_Distance2Planes_complex_ = 36151,
    pwi_ent_SimplMeas_DistanceInOut2Circles_complex_ = 36152,
    pwi_ent_SimplMeas_Thickness_MinMax2Circles_complex_ = 36153,
    pwi_ent_SimplMeas_Distance2CircleCentres_complex_ = 36154,
    pwi_ent_SimplMeas_Distance2SinglePoints_ = 36155,
    pwi_ent_SimplMeas_Intersec_Circle_Line_complex_ = 36156,
    pwi_ent_SimplMeas_DistancePlanePoint_complex_ = 36157,
    pwi_ent_SimplMeas_DistanceLinePoint_complex_ = 36158,
    pwi_ent_SimplMeas_AnglePlaneLine_complex_ = 36159,
    pwi_ent_SimplMeas_AngleLineLine_complex_ = 36160,
    pwi_ent_SimplMeas_AnglePlanePlane_complex_ = 36161,
    pwi_ent_SimplMeas_NearestPoint2Axis_complex_ = 36162,
    pwi_ent_SimplMeas_FurthestPoint2Axis_complex_ = 36163,
    pwi_ent_SimplMeas_NearestPoint2Plane_complex_ = 36164,
    pwi_ent_SimplMeas_FurthestPoint2Plane_complex_ = 36165,
    pwi_ent_SimplMeas_PLPAlign_Plane_Line_PerpLine_ = 36196,
    pwi_ent_SimplMeas_PLPAlign_Plane_Line_Circle_ = 36197,
    pwi_ent_SimplMeas_PLPAlign_Plane_Circle_Circle_ = 36198,
    pwi_ent_Feat_Slot_ = 36600,
    pwi_ent_Feat_Rectangle_ = 36601,
    pwi_ent_Feat_Polygone_ = 36602,
    pwi_ent_Feat_CircleThroughNPoints_ = 36603,
    pwi_ent_Feat_ProbedCircle_ = 36604,
    pwi_ent_Feat_ProbedEllipse_ = 36669,
    pwi_ent_Feat_Cylinder_ = 36607,
    pwi_ent_Feat_Cone_ = 36608,
    pwi_ent_Feat_Sphere_ = 36609,
    pwi_ent_Feat_Torus_ = 36617,
    pwi_ent_Feat_SinglePointCircle_ = 36610,
    pwi_ent_Feat_Circle_PlaneConic_ = 36613,
    pwi_ent_Feat_Circle_ConeConic_ = 36661,
    pwi_ent_Feat_Circle_ConicTorus_ = 36662,
    pwi_ent_Feat_CircleOnConeAtHeight_ = 36618,
    pwi_ent_Feat_CircleOnConeWithDiameter_ = 36619,
    pwi_ent_Feat_Circle_Tori_ = 36664,
    pwi_ent_Feat_Ellipse_ConicPlane_ = 36667,
    pwi_ent_Feat_Circle_SphereConic_ = 36666,
    pwi_ent_Compound_Circle_ = 36670,
    pwi_ent_Compound_Ellipse_ = 36671,
    pwi_ent_Compound_Line_ = 36672,
    pwi_ent_Compound_Polygon_ = 36673,
    pwi_ent_Compound_Rectangle_ = 36674,
    pwi_ent_Compound_RoundedSlot_ = 36675,
    pwi_ent_TruePosition_ = 36620,
    pwi_ent_GDTPerpendicularity_ = 36740,
    pwi_ent_GDTParallelism_ = 36741,
    pwi_ent_GDTAngularity_ = 36742,
    pwi_ent_GDTLinearDimension_ = 36743,
    pwi_ent_GDTAngularDimension_ = 36744,
    pwi_ent_GDTPosition_ = 36745,
    pwi_ent_GDTPositionCoaxiality_ = 36746,
    pwi_ent_GDTConcentricity_ = 36747,
    pwi_ent_GDTSymmetry_ = 36748,
    pwi_ent_GDTCircularRunout_ = 36749,
    pwi_ent_GDTTotalRunout_ = 36750,
    pwi_ent_GDTProfileOfASurface_ = 36751,
    pwi_ent_GDTProfileOfALine_ = 36752,
    /// <summary>
    /// GDTDatum is 36037, far from the 36740 to 36752 run of the other GDT members.
    /// </summary>
    pwi_ent_GDTDatum_ = 36037,
    pwi_ent_LaserScannedCircle_ = 36630,
    pwi_ent_LaserScannedSlot_ = 36631,
    pwi_ent_LaserScannedRectangle_ = 36632,
    pwi_ent_LaserScannedHexagon_ = 36633,
    pwi_ent_LaserScannedCorner_ = 36634,
    pwi_ent_LaserScannedPatch_ = 36635,
    pwi_ent_LaserScannedGapFlush_ = 36636,
    pwi_ent_LaserScannedSphere_ = 36637,
    pwi_ent_LaserScannedCylinder_ = 36638,
    pwi_ent_LaserScannedSCorner_ = 36639,
    pwi_ent_LaserScannedEdge_ = 36640,
    pwi_ent_LaserScannedCone_ = 36641,
    /// <summary>
    /// Torus is 36643, not 36642, because VirtualGauge holds 36642. The laser-scanned run from
    /// 36630 to 36645 therefore has a hole there that belongs to another type.
    /// </summary>
    pwi_ent_LaserScannedTorus_ = 36643,
    pwi_ent_LaserScannedEllipse_ = 36644,
    pwi_ent_LaserScannedPoint_ = 36645,
    pwi_ent_DatumOnExistingFeatures_ = 36606,
    pwi_ent_DatumShift_ = 36623,
    pwi_ent_DatumRotate_ = 36624,
    pwi_ent_DatumRotateToFeature3D_ = 36625,
    pwi_ent_DatumRotateToFeature2D_ = 36626,
    pwi_ent_DatumImplicitCMM_ = 36627,
    pwi_ent_DatumImplicitPCS_ = 36628,
    pwi_ent_DatumUserDefined_ = 36629,
    pwi_ent_BestFit_ = 36000,
    pwi_ent_IntermediateProbePath_ = 36018,
    pwi_ent_Comment_ = 36001,
    pwi_ent_ProbeChangeItem_ = 36008,
    pwi_ent_ProbeAndParameters_ = 36043,
    pwi_ent_ProbeAndParametersDefault_ = 36044,
    pwi_ent_BagOfPoints_ = 36700,
    pwi_ent_DigitisedCurve_ = 36701,
    pwi_ent_CADViewState_ = 36019,
    pwi_ent_CustomAction_ = 36020,
    pwi_ent_CustomStopReplay_ = 36025,
    pwi_ent_SyncColumnReplay_ = 36039,
    pwi_ent_CustomPrint_ = 36026,
    pwi_ent_MultiaxisConfiguration_ = 36021,
    pwi_ent_CADViewReport_ = 36022,
    pwi_ent_ActiveAlignment_ = 36023,
    /// <summary>
    /// ActiveAlignmentObject uses 36718, while the ActiveAlignment member just above it uses 36023.
    /// Related names do not imply nearby numbers.
    /// </summary>
    pwi_ent_ActiveAlignmentObject_ = 36718,
    pwi_ent_VirtualGauge_ = 36642,
    pwi_ent_Repeatability_ = 36034,
    pwi_ent_6_Degrees_Freedom_ = 36040,
    pwi_ent_CurveFromCAD_ = 36041,
    pwi_ent_PickedCurve_ = 36049,
    pwi_ent_DeltaTransform_ = 36050,
    pwi_ent_CollisionFreeLink_ = 36051,
    pwi_ent_ReportNote_ = 36057,
    /// <summary>
    /// The last declared member is not the largest value: it is 36058, while GDTProfileOfALine is
    /// 36752. The highest code cannot be read from the final member, and a new member needs its
    /// exact library number, not one more than the last.
    /// </summary>
    pwi_ent_CollisionAvoidanceParameters_ = 36058
}
}
