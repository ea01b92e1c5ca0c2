Imports System.Runtime.InteropServices

Namespace SylaDor
    ''' <summary>
    ''' Type equivalence matches this enum to the type library named by this GUID and type name.
    ''' Both strings must match it exactly, and member values must stay as the library defines them.
    ''' </summary>
    <TypeIdentifier("ae1ad1b4-74bb-4af4-811b-81c1fba99848", "SylaDor.lcnProductType")>
    Public Enum lcnProductType
        ''' <summary>
        ''' Each member is a separate bit, so values can be combined with Or and tested with And.
        ''' Testing with And against UNDEFINED always gives zero, so compare with = for it.
        ''' </summary>
        lcnPRODUCT_TYPE_UNDEFINED = &H0
        lcnPRODUCT_TYPE_STANDARD = &H1
        lcnPRODUCT_TYPE_PREMIUM = &H2
        lcnPRODUCT_TYPE_ULTIMATE = &H4
        lcnPRODUCT_TYPE_ULTIMATE_OMV = &H8
        lcnPRODUCT_TYPE_VIEWER_LEGACY_DONOTUSE = &H10
        ''' <summary>
        ''' A bit of its own, unlike UNDEFINED, which is the absence of every bit.
        ''' </summary>
        lcnPRODUCT_TYPE_REALLY_UNDEFINED = &H20
    End Enum

    ''' <summary>
    ''' The same matching rule as lcnProductType applies. The identifier strings and every number
    ''' must agree with the type library.
    ''' </summary>
    <TypeIdentifier("ae1ad1b4-74bb-4af4-811b-81c1fba99848", "SylaDor.PWI_EntityItemType")>
    Public Enum PWI_EntityItemType
        ''' <summary>
        ''' Zero is the default of any unassigned variable of this type, so an unset item type reads
        ''' as invalid. A number outside this list still converts to the type without error;
        ''' Enum.IsDefined then returns False and ToString gives the bare number.
        ''' </summary>
        pwi_InvalidEntityItemType = 0

        ' Groups 
        pwi_grp_SurfPointsOnTheFly_ = 36046                   ' alg group o
        ''' <summary>
        ''' Values are neither sequential nor sorted, and declaration order carries no meaning.
        ''' Every value in the enum is distinct, so a number maps back to exactly one name.
        ''' </summary>
        pwi_grp_SurfPointsGuided_ = 36045                     ' alg group o
        pwi_grp_SurfPointsCNC_ = 36052                        ' alg group o
        pwi_grp_EdgePointsOnTheFly_ = 36048                   ' alg group o
        pwi_grp_EdgePointsGuided_ = 36047                     ' alg group o
        pwi_grp_EdgePointsCNC_ = 36053                        ' alg group o
        pwi_grp_Section_ = 36009                              ' alg group
        pwi_grp_SectionCNC_ = 36054                           ' alg group o
        pwi_grp_SectionGuided_ = 36056                        ' alg group o
        pwi_grp_GeometricGroup_ = 36006                       ' alg group
        pwi_grp_PointCloudGroup_ = 36015                      ' alg group
        pwi_grp_SimpleMeasureGroup_ = 36027                   ' simpl measure

        ' Algorithms - a
        pwi_alg_PlanLinePoint_ = 36004                        ' alg a
        pwi_alg_3Spheres_ = 36010                             ' alg a
        pwi_alg_3Circles_ = 36012                             ' alg a
        pwi_alg_FreeFormFit_ = 36003                          ' alg a
        pwi_alg_FromFile_ = 36011                             ' alg a
        pwi_alg_FromGeometrics_ = 36013                       ' alg a
        pwi_alg_BestfitFromPoints_ = 36014                    ' alg a
        pwi_alg_RPS_ = 36016                                  ' alg a
        pwi_alg_321_ = 36017
        pwi_alg_FromPointCloud_ = 36024
        pwi_alg_PointCloudPickedPts_ = 36035                  ' alg a
        pwi_alg_UserDefined_ = 36038                          ' alg a
        pwi_alg_Offset_ = 36042                               ' alg a

        ' Surface points
        pwi_srf_SurfacePointGuided_ = 36102                   ' srf p
        pwi_srf_EdgePointGuided_ = 36100                      ' srf p
        pwi_srf_SurfacePointOnTheFly_ = 36103                 ' srf p
        pwi_srf_EdgePointOnTheFly_ = 36101                    ' srf p

        ' Primitives
        pwi_ent_NominalPoint_ = 36611
        pwi_ent_NominalVector_ = 36612
        pwi_ent_Plane_Probed_ = 36200                         ' ent primitive
        pwi_ent_Plane_Bissector_ = 36206                      ' ent primitive
        pwi_ent_Plane_ParallelThroughPoint_ = 36204           ' ent primitive
        pwi_ent_Plane_ParallelThroughRefPoint_ = 36207        ' ent primitive
        pwi_ent_Plane_Nominal_ = 36208                        ' ent primitive
        pwi_ent_Plane_OffsetDistance_ = 36203                 ' ent primitive
        pwi_ent_Plane_PointVector_ = 36202                    ' ent primitive
        pwi_ent_Plane_WithOffsetPoints_ = 36209               ' ent primitive
        pwi_ent_Plane_LineVector_ = 36210                     ' ent primitive
        pwi_ent_Plane_LinePoint_ = 36211                      ' ent primitive
        pwi_ent_Line_Probed_ = 36300                          ' ent primitive
        pwi_ent_Line_ThroughPoints_ = 36301                   ' ent primitive
        pwi_ent_Line_ProjectedOnPlane_ = 36302                ' ent primitive
        pwi_ent_Line_Inter2Planes_ = 36303                    ' ent primitive
        pwi_ent_Line_WithAngle_ = 36304                       ' ent primitive
        pwi_ent_Line_Bissector_ = 36305                       ' ent primitive
        pwi_ent_Line_ParallelTroughPoint_ = 36306             ' ent primitive
        pwi_ent_Line_PerpendicularTroughPoint_ = 36307        ' ent primitive
        pwi_ent_Line_WithOffsetPoints_ = 36309
        pwi_ent_Line_PointVector_ = 36310
        pwi_ent_Line_AtAngle_ = 36308
        pwi_ent_Line_AtDistance_ = 36311

        pwi_ent_Point_ProjectedOnLine_ = 36400               ' ent primitive
        pwi_ent_Point_Inter2LinesProjected_ = 36401          ' ent primitive
        pwi_ent_Point_ProjectedOnPlane_ = 36404              ' ent primitive
        pwi_ent_Point_Middle_ = 36405                        ' ent primitive
        pwi_ent_Point_InterPlaneLine_ = 36406                ' ent primitive
        pwi_ent_Point_Inter3Planes_ = 36407                  ' ent primitive
        pwi_ent_Point_Inter2Lines3D_ = 36408                 ' ent primitive
        ''' <summary>
        ''' Declared among the points but numbered in the 366xx block used by features, so an item's
        ''' kind cannot be inferred from its numeric range.
        ''' </summary>
        pwi_ent_Point_RetracePoint_ = 36614                  ' ent primitive
        ''' <summary>
        ''' 36622 sits between pwi_ent_TruePosition_ (36620) and pwi_ent_DatumShift_ (36623).
        ''' </summary>
        pwi_ent_Point_FeatureIntersection_ = 36622           ' ent primitive
        pwi_ent_Point_Best2Axis_ = 36409
        pwi_ent_Point_Best2Plane_ = 36410

        ' constructed measurements
        pwi_ent_Meas_Angle2Lines_ = 36500                     ' ent measure
        pwi_ent_Meas_Angle2Planes_ = 36501                    ' ent measure
        pwi_ent_Meas_3DAngle2Vectors_ = 36508                 ' ent measure
        pwi_ent_Meas_3DAnglePlaneLine_ = 36509
        pwi_ent_Meas_Distance2Points_ = 36502                 ' ent measure
        pwi_ent_Meas_DistancePointLine_ = 36503               ' ent measure
        pwi_ent_Meas_DistancePointPlane_ = 36504              ' ent measure
        pwi_ent_Meas_RelativePosition_ = 36507                ' ent measure
        ''' <summary>
        ''' 36668 lies among the feature numbers, outside the 365xx measurement block.
        ''' </summary>
        pwi_ent_Meas_DistancePointPoint_ = 36668              ' ent measure

        ' simple measures
        pwi_ent_SimplMeas_Distance2Planes_ = 36550            ' ent measure
        pwi_ent_SimplMeas_DistanceInOut2Circles_ = 36551      ' ent measure
        pwi_ent_SimplMeas_Thickness_MinMax2Circles_ = 36552   ' ent measure
        pwi_ent_SimplMeas_Intersec_Circle_Line_ = 36553       ' ent measure
        ''' <summary>
        ''' The complex variants use 36151 to 36165. That is inside the 361xx range, which also
        ''' holds the surface points (36100 to 36103).
        ''' </summary>
        pwi_ent_SimplMeas_Distance2Planes_complex_ = 36151
        pwi_ent_SimplMeas_DistanceInOut2Circles_complex_ = 36152
        pwi_ent_SimplMeas_Thickness_MinMax2Circles_complex_ = 36153
        pwi_ent_SimplMeas_Distance2CircleCentres_complex_ = 36154
        pwi_ent_SimplMeas_Distance2SinglePoints_ = 36155      ' ent measure
        pwi_ent_SimplMeas_Intersec_Circle_Line_complex_ = 36156
        pwi_ent_SimplMeas_DistancePlanePoint_complex_ = 36157
        pwi_ent_SimplMeas_DistanceLinePoint_complex_ = 36158
        pwi_ent_SimplMeas_AnglePlaneLine_complex_ = 36159
        pwi_ent_SimplMeas_AngleLineLine_complex_ = 36160
        pwi_ent_SimplMeas_AnglePlanePlane_complex_ = 36161
        pwi_ent_SimplMeas_NearestPoint2Axis_complex_ = 36162
        pwi_ent_SimplMeas_FurthestPoint2Axis_complex_ = 36163
        pwi_ent_SimplMeas_NearestPoint2Plane_complex_ = 36164
        pwi_ent_SimplMeas_FurthestPoint2Plane_complex_ = 36165

        ''' <summary>
        ''' 36196 to 36198 also fall in the 361xx range, apart from both other simple-measure
        ''' blocks.
        ''' </summary>
        pwi_ent_SimplMeas_PLPAlign_Plane_Line_PerpLine_ = 36196   ' ent Align
        pwi_ent_SimplMeas_PLPAlign_Plane_Line_Circle_ = 36197     ' ent Align
        pwi_ent_SimplMeas_PLPAlign_Plane_Circle_Circle_ = 36198   ' ent Align

        ' features
        pwi_ent_Feat_Slot_ = 36600                            ' ent features
        pwi_ent_Feat_Rectangle_ = 36601                       ' ent features
        pwi_ent_Feat_Polygone_ = 36602                        ' ent features
        pwi_ent_Feat_CircleThroughNPoints_ = 36603            ' ent features
        pwi_ent_Feat_ProbedCircle_ = 36604                    ' ent features
        ''' <summary>
        ''' 36669 directly follows 36668, which is a measurement, so neighbouring numbers need not
        ''' share a category.
        ''' </summary>
        pwi_ent_Feat_ProbedEllipse_ = 36669
        pwi_ent_Feat_Cylinder_ = 36607                        ' ent features
        pwi_ent_Feat_Cone_ = 36608                            ' ent features
        pwi_ent_Feat_Sphere_ = 36609                          ' ent features
        pwi_ent_Feat_Torus_ = 36617                           ' ent features
        pwi_ent_Feat_SinglePointCircle_ = 36610               ' ent features
        pwi_ent_Feat_Circle_PlaneConic_ = 36613               ' ent features
        pwi_ent_Feat_Circle_ConeConic_ = 36661                ' ent features
        pwi_ent_Feat_Circle_ConicTorus_ = 36662               ' ent features
        pwi_ent_Feat_CircleOnConeAtHeight_ = 36618            ' ent features
        pwi_ent_Feat_CircleOnConeWithDiameter_ = 36619        ' ent features
        pwi_ent_Feat_Circle_Tori_ = 36664
        pwi_ent_Feat_Ellipse_ConicPlane_ = 36667              ' ent features
        pwi_ent_Feat_Circle_SphereConic_ = 36666

        ''' <summary>
        ''' These run consecutively from 36670 to 36675.
        ''' </summary>
        pwi_ent_Compound_Circle_ = 36670                      ' ent features
        pwi_ent_Compound_Ellipse_ = 36671                     ' ent features
        pwi_ent_Compound_Line_ = 36672                        ' ent features
        pwi_ent_Compound_Polygon_ = 36673                     ' ent features
        pwi_ent_Compound_Rectangle_ = 36674                   ' ent features
        pwi_ent_Compound_RoundedSlot_ = 36675                 ' ent features

        pwi_ent_TruePosition_ = 36620                         ' ent features

        ' GeoDIMS
        pwi_ent_GDTPerpendicularity_ = 36740                  ' gdt
        pwi_ent_GDTParallelism_ = 36741                       ' gdt
        pwi_ent_GDTAngularity_ = 36742                        ' gdt
        pwi_ent_GDTLinearDimension_ = 36743                   ' gdt
        pwi_ent_GDTAngularDimension_ = 36744                  ' gdt
        pwi_ent_GDTPosition_ = 36745                          ' gdt
        pwi_ent_GDTPositionCoaxiality_ = 36746                ' gdt
        pwi_ent_GDTConcentricity_ = 36747                     ' gdt
        pwi_ent_GDTSymmetry_ = 36748                          ' gdt
        pwi_ent_GDTCircularRunout_ = 36749                    ' gdt
        pwi_ent_GDTTotalRunout_ = 36750                       ' gdt
        pwi_ent_GDTProfileOfASurface_ = 36751                 ' gdt
        pwi_ent_GDTProfileOfALine_ = 36752                    ' gdt
        ''' <summary>
        ''' 36037 sits in the 360xx range with the groups and algorithms, not with the other values
        ''' of this section (36740 to 36752).
        ''' </summary>
        pwi_ent_GDTDatum_ = 36037

        ' laser scans
        pwi_ent_LaserScannedCircle_ = 36630
        ''' <summary>
        ''' The values in this section skip 36642, which belongs to pwi_ent_VirtualGauge_ further
        ''' down.
        ''' </summary>
        pwi_ent_LaserScannedSlot_ = 36631                     ' Laser
        pwi_ent_LaserScannedRectangle_ = 36632                ' Laser
        pwi_ent_LaserScannedHexagon_ = 36633                  ' Laser
        pwi_ent_LaserScannedCorner_ = 36634                   ' Laser
        pwi_ent_LaserScannedPatch_ = 36635                    ' Laser
        pwi_ent_LaserScannedGapFlush_ = 36636                 ' Laser
        pwi_ent_LaserScannedSphere_ = 36637
        pwi_ent_LaserScannedCylinder_ = 36638
        pwi_ent_LaserScannedSCorner_ = 36639
        pwi_ent_LaserScannedEdge_ = 36640
        pwi_ent_LaserScannedCone_ = 36641
        pwi_ent_LaserScannedTorus_ = 36643
        pwi_ent_LaserScannedEllipse_ = 36644
        pwi_ent_LaserScannedPoint_ = 36645

        ' datums
        pwi_ent_DatumOnExistingFeatures_ = 36606
        ''' <summary>
        ''' 36623 to 36629 run consecutively, while the datum above uses 36606, a gap among the
        ''' feature numbers.
        ''' </summary>
        pwi_ent_DatumShift_ = 36623                           ' ent datum
        pwi_ent_DatumRotate_ = 36624                          ' ent datum
        pwi_ent_DatumRotateToFeature3D_ = 36625               ' ent datum
        pwi_ent_DatumRotateToFeature2D_ = 36626               ' ent datum
        pwi_ent_DatumImplicitCMM_ = 36627                     ' ent datum
        pwi_ent_DatumImplicitPCS_ = 36628                     ' ent datum
        pwi_ent_DatumUserDefined_ = 36629                     ' ent datum

        ' other entities
        pwi_ent_BestFit_ = 36000                              ' ent misc
        pwi_ent_IntermediateProbePath_ = 36018                ' ent misc      ' IntermediateProbePath
        pwi_ent_Comment_ = 36001                              ' ent misc
        pwi_ent_ProbeChangeItem_ = 36008
        pwi_ent_ProbeAndParameters_ = 36043
        pwi_ent_ProbeAndParametersDefault_ = 36044
        pwi_ent_BagOfPoints_ = 36700
        pwi_ent_DigitisedCurve_ = 36701

        pwi_ent_CADViewState_ = 36019
        pwi_ent_CustomAction_ = 36020
        pwi_ent_CustomStopReplay_ = 36025
        pwi_ent_SyncColumnReplay_ = 36039
        pwi_ent_CustomPrint_ = 36026
        pwi_ent_MultiaxisConfiguration_ = 36021
        pwi_ent_CADViewReport_ = 36022
        pwi_ent_ActiveAlignment_ = 36023
        ''' <summary>
        ''' 36718 lies outside every other block here, nearest to 36700 and 36701 above.
        ''' </summary>
        pwi_ent_ActiveAlignmentObject_ = 36718
        ''' <summary>
        ''' 36642 fills the gap in the laser-scan values, though it is declared with the other
        ''' entities.
        ''' </summary>
        pwi_ent_VirtualGauge_ = 36642
        pwi_ent_Repeatability_ = 36034
        pwi_ent_6_Degrees_Freedom_ = 36040
        pwi_ent_CurveFromCAD_ = 36041
        pwi_ent_PickedCurve_ = 36049
        pwi_ent_DeltaTransform_ = 36050
        pwi_ent_CollisionFreeLink_ = 36051
        pwi_ent_ReportNote_ = 36057
        pwi_ent_CollisionAvoidanceParameters_ = 36058
    End Enum
End Namespace
