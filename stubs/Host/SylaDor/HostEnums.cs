// Host stand-in: the host's enums that 019 does not declare. PWI_GroupType and PWI_GeometricItemType are
// merged from 015's SylaDor_Interface.vb, PWI_AlignmentType and PWI_CompositeOffsetType from 009's enums.vb,
// lcnProductType from 014's SylaDor.vb (same names and values). The others are written from their callers;
// their values are the stand-in's own (nothing persists them).
namespace SylaDor
{
    public enum lcnProductType
    {
        lcnPRODUCT_TYPE_UNDEFINED = 0x0,
        lcnPRODUCT_TYPE_STANDARD = 0x1,
        lcnPRODUCT_TYPE_PREMIUM = 0x2,
        lcnPRODUCT_TYPE_ULTIMATE = 0x4,
        lcnPRODUCT_TYPE_ULTIMATE_OMV = 0x8,
        lcnPRODUCT_TYPE_VIEWER_LEGACY_DONOTUSE = 0x10,
        lcnPRODUCT_TYPE_REALLY_UNDEFINED = 0x20
    }

    public enum PWI_GroupType
    {
        pwi_grp_SurfPointsOnTheFly = 0x8cce,
        pwi_grp_SurfPointsGuided = 0x8ccd,
        pwi_grp_SurfPointsCNC = 0x8cd4,
        pwi_grp_EdgePointsOnTheFly = 0x8cd0,
        pwi_grp_EdgePointsGuided = 0x8ccf,
        pwi_grp_EdgePointsCNC = 0x8cd5,
        pwi_grp_Section = 0x8ca9,
        pwi_grp_SectionCNC = 0x8cd6,
        pwi_grp_SectionGuided = 0x8cd8,
        pwi_grp_GeometricGroup = 0x8ca6,
        pwi_grp_PointCloudGroup = 0x8caf,
        pwi_grp_SimpleMeasureGroup = 0x8cbb
    }

    public enum PWI_GeometricItemType
    {
        pwi_ent_NominalPoint = 0x8f03,
        pwi_ent_NominalVector = 0x8f04,
        pwi_ent_Plane_Probed = 0x8d68,
        pwi_ent_Plane_Bissector = 0x8d6e,
        pwi_ent_Plane_ParallelThroughRefPoint = 0x8d6f,
        pwi_ent_Plane_ParallelThroughPoint = 0x8d6c,
        pwi_ent_Plane_Nominal = 0x8d70,
        pwi_ent_Plane_OffsetDistance = 0x8d6b,
        pwi_ent_Plane_PointVector = 0x8d6a,
        pwi_ent_Plane_WithOffsetPoints = 0x8d71,
        pwi_ent_Plane_LineVector = 0x8d72,
        pwi_ent_Plane_LinePoint = 0x8d73,
        pwi_ent_Line_Probed = 0x8dcc,
        pwi_ent_Line_ThroughPoints = 0x8dcd,
        pwi_ent_Line_ProjectedOnPlane = 0x8dce,
        pwi_ent_Line_Inter2Planes = 0x8dcf,
        pwi_ent_Line_WithAngle = 0x8dd0,
        pwi_ent_Line_Bissector = 0x8dd1,
        pwi_ent_Line_ParallelTroughPoint = 0x8dd2,
        pwi_ent_Line_PerpendicularTroughPoint = 0x8dd3,
        pwi_ent_Line_WithOffsetPoints = 0x8dd5,
        pwi_ent_Line_PointVector = 0x8dd6,
        pwi_ent_Line_AtAngle = 0x8dd4,
        pwi_ent_Line_AtDistance = 0x8dd7,
        pwi_ent_Point_ProjectedOnLine = 0x8e30,
        pwi_ent_Point_Inter2LinesProjected = 0x8e31,
        pwi_ent_Point_ProjectedOnPlane = 0x8e34,
        pwi_ent_Point_Middle = 0x8e35,
        pwi_ent_Point_InterPlaneLine = 0x8e36,
        pwi_ent_Point_Inter3Planes = 0x8e37,
        pwi_ent_Point_Inter2Lines3D = 0x8e38,
        pwi_ent_Point_RetracePoint = 0x8f06,
        pwi_ent_Point_FeatureIntersection = 0x8f0e,
        pwi_ent_Point_Best2Axis = 0x8e39,
        pwi_ent_Point_Best2Plane = 0x8e3a,
        pwi_ent_Meas_Angle2Lines = 0x8e94,
        pwi_ent_Meas_Angle2Planes = 0x8e95,
        pwi_ent_Meas_3DAngle2Vectors = 0x8e9c,
        pwi_ent_Meas_3DAnglePlaneLine = 0x8e9d,
        pwi_ent_Meas_Distance2Points = 0x8e96,
        pwi_ent_Meas_DistancePointLine = 0x8e97,
        pwi_ent_Meas_DistancePointPlane = 0x8e98,
        pwi_ent_Meas_RelativePosition = 0x8e9b,
        pwi_ent_Meas_DistancePointPoint = 0x8f3c,
        pwi_ent_SimplMeas_Distance2Planes = 0x8ec6,
        pwi_ent_SimplMeas_DistanceInOut2Circles = 0x8ec7,
        pwi_ent_SimplMeas_Thickness_MinMax2Circles = 0x8ec8,
        pwi_ent_SimplMeas_Intersec_Circle_Line = 0x8ec9,
        pwi_ent_SimplMeas_Distance2Planes_complex = 0x8d37,
        pwi_ent_SimplMeas_DistanceInOut2Circles_complex = 0x8d38,
        pwi_ent_SimplMeas_Thickness_MinMax2Circles_complex = 0x8d39,
        pwi_ent_SimplMeas_Distance2CircleCentres_complex = 0x8d3a,
        pwi_ent_SimplMeas_Distance2SinglePoints = 0x8d3b,
        pwi_ent_SimplMeas_Intersec_Circle_Line_complex = 0x8d3c,
        pwi_ent_SimplMeas_DistancePlanePoint_complex = 0x8d3d,
        pwi_ent_SimplMeas_DistanceLinePoint_complex = 0x8d3e,
        pwi_ent_SimplMeas_AnglePlaneLine_complex = 0x8d3f,
        pwi_ent_SimplMeas_AngleLineLine_complex = 0x8d40,
        pwi_ent_SimplMeas_AnglePlanePlane_complex = 0x8d41,
        pwi_ent_Feat_Slot = 0x8ef8,
        pwi_ent_Feat_Rectangle = 0x8ef9,
        pwi_ent_Feat_Polygone = 0x8efa,
        pwi_ent_Feat_CircleThroughNPoints = 0x8efb,
        pwi_ent_Feat_ProbedCircle = 0x8efc,
        pwi_ent_Feat_ProbedEllipse = 0x8f3d,
        pwi_ent_Feat_Cylinder = 0x8eff,
        pwi_ent_Feat_Cone = 0x8f00,
        pwi_ent_Feat_Sphere = 0x8f01,
        pwi_ent_Feat_Torus = 0x8f09,
        pwi_ent_Feat_SinglePointCircle = 0x8f02,
        pwi_ent_Feat_Circle_PlaneConic = 0x8f05,
        pwi_ent_Feat_Circle_ConeConic = 0x8f35,
        pwi_ent_Feat_Circle_ConicTorus = 0x8f36,
        pwi_ent_Feat_CircleOnConeAtHeight = 0x8f0a,
        pwi_ent_Feat_CircleOnConeWithDiameter = 0x8f0b,
        pwi_ent_Feat_Circle_Tori = 0x8f38,
        pwi_ent_Feat_Circle_SphereConic = 0x8f3a,
        pwi_ent_Feat_Ellipse_ConicPlane = 0x8f3b,
        pwi_ent_Compound_Circle = 0x8f3e,
        pwi_ent_Compound_Ellipse = 0x8f3f,
        pwi_ent_Compound_Line = 0x8f40,
        pwi_ent_Compound_Polygon = 0x8f41,
        pwi_ent_Compound_Rectangle = 0x8f42,
        pwi_ent_Compound_RoundedSlot = 0x8f43,
        pwi_ent_TruePosition = 0x8f0c,
        pwi_ent_GDTPerpendicularity = 0x8f84,
        pwi_ent_GDTParallelism = 0x8f85,
        pwi_ent_GDTAngularity = 0x8f86,
        pwi_ent_GDTLinearDimension = 0x8f87,
        pwi_ent_GDTAngularDimension = 0x8f88,
        pwi_ent_GDTPosition = 0x8f89,
        pwi_ent_GDTPositionCoaxiality = 0x8f8a,
        pwi_ent_GDTConcentricity = 0x8f8b,
        pwi_ent_GDTSymmetry = 0x8f8c,
        pwi_ent_GDTCircularRunout = 0x8f8d,
        pwi_ent_GDTTotalRunout = 0x8f8e,
        pwi_ent_GDTProfileOfASurface = 0x8f8f,
        pwi_ent_GDTProfileOfALine = 0x8f90,
        pwi_ent_LaserScannedCircle = 0x8f16,
        pwi_ent_LaserScannedSlot = 0x8f17,
        pwi_ent_LaserScannedRectangle = 0x8f18,
        pwi_ent_LaserScannedHexagon = 0x8f19,
        pwi_ent_LaserScannedCorner = 0x8f1a,
        pwi_ent_LaserScannedPatch = 0x8f1b,
        pwi_ent_LaserScannedGapFlush = 0x8f1c,
        pwi_ent_LaserScannedSphere = 0x8f1d,
        pwi_ent_LaserScannedCylinder = 0x8f1e,
        pwi_ent_LaserScannedSCorner = 0x8f1f,
        pwi_ent_LaserScannedEdge = 0x8f20,
        pwi_ent_LaserScannedCone = 0x8f21,
        pwi_ent_LaserScannedTorus = 0x8f23,
        pwi_ent_LaserScannedEllipse = 0x8f24,
        pwi_ent_LaserScannedPoint = 0x8f25,
        pwi_ent_VirtualGauge = 0x8f22,
        pwi_ent_DigitisedCurve = 0x8f5d
    }

    public enum PWI_AlignmentType
    {
        pwi_alg_PlanLinePoint = 36004,
        pwi_alg_3Spheres = 36010,
        pwi_alg_3Circles = 36012,
        pwi_alg_FreeFormFit = 36003,
        pwi_alg_FromFile = 36011,
        pwi_alg_FromGeometrics = 36013,
        pwi_alg_BestfitFromPoints = 36014,
        pwi_alg_RPS = 36016,
        pwi_alg_321 = 36017,
        pwi_alg_FromPointCloud = 36024,
        pwi_alg_PointCloudPickedPts = 36035,
        pwi_alg_UserDefined = 36038,
        pwi_alg_Offset = 36042
    }

    public enum PWI_CompositeOffsetType
    {
        pwi_PROBED = 0,
        pwi_PROBED_REVERSED = 1,
        pwi_LINK = 2
    }

    public enum PWI_MeasureState { pwi_ms_NOT_MEASURED = 0, pwi_ms_MEASURED = 1, pwi_ms_FAILED = 2, pwi_meas_Original = 3, pwi_meas_Destructed = 4 }
    public enum PWI_BESTFIT_Method { pwibst_BST_FULL_BESTFIT = 0, pwibst_BST_2D_BESTFIT = 1, pwibst_TRANSLATION_ONLY = 2 }
    public enum BESTFIT_FITTING_TYPE { BFT_BESTFIT = 0 }
    public enum PWI_MethodTemplate { PWI_METHOD_TEMPLATE_TEACHANDLEARN = 0, PWI_METHOD_TEMPLATE_ZAXISSAFE = 1 }
    public enum PWI_StrategyType { PWI_STRATEGY_USERDEFINED = 0 }
    public enum PWI_GridMode { pgm_CMM = 0 }
    public enum PWI_PROBE_PATH_VISIBILITY { ppv_SHOW_ALL = 0 }
    public enum PWI_ParameterEXType { pvex_EXPLICITLY_DEFINED = 0, pvex_BASED_ON_EXISTING = 1 }
    public enum PWI_MainDirection { pwi_maindir_XPlus = 0, pwi_maindir_YPlus = 1, pwi_maindir_ZPlus = 2 }
    public enum PWI_PointProperty { pwi_X = 0, pwi_Y = 1, pwi_Z = 2 }
    public enum PWI_RPSDirectionLock { pwirps_LOCK_POSITION = 0 }
    public enum PWI_RadialDimensionType { pwi_Radius = 0, pwi_Diameter = 1 }
}
