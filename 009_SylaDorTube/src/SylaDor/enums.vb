' Declares three integer enumerations that give fixed numeric codes for the kinds of alignment,
' composite offset and entity item used with the COM library these interop types are embedded
' from. The entity item enumeration repeats every alignment kind under the same number with a
' trailing underscore on the name, so a plain integer cast turns an alignment value into the
' matching item type value and back. Each enumeration carries a TypeIdentifier attribute with one
' shared scope GUID and a "SylaDor." identifier, which marks it as an embedded interop type that
' the runtime treats as equivalent to a type with the same scope and identifier in another
' assembly. Only the numbers matter across that boundary, so member order is free but changing a
' value breaks the match.
Imports SylaDorTube
Imports System.Runtime.InteropServices

Namespace Global.SylaDor
''' <summary>
''' The types of digitisation alignments. 
''' </summary>
<TypeIdentifier("ae1ad1b4-74bb-4af4-811b-81c1fba99848", "SylaDor.PWI_AlignmentType")> _
Public Enum PWI_AlignmentType
    ''' <summary>
    ''' Members are not listed in numeric order: the values run from 36003 to 36042 with gaps, and
    ''' no member holds 0, so a field or variable of this type that is never assigned holds a value
    ''' that names no member.
    ''' </summary>
    pwi_alg_PlanLinePoint = 36004      ' (PWI_ALG_PLANELINEPOINT) 
    pwi_alg_3Spheres = 36010           ' (PWI_ALG_3SPHERES) 
    pwi_alg_3Circles = 36012           ' (PWI_ALG_3CIRCLES) 
    ''' <summary>
    ''' 36003 is the lowest value in this enumeration, although it appears fourth in the list.
    ''' </summary>
    pwi_alg_FreeFormFit = 36003        ' (PWI_ALG_FREEFORMFIT) 
    pwi_alg_FromFile = 36011           ' (PWI_ALG_FROMFILE) 
    pwi_alg_FromGeometrics = 36013     ' (PWI_ALG_FROMGEOMETRICS) 
    pwi_alg_BestfitFromPoints = 36014  ' (PWI_ALG_BESTFITFROMPOINTS) 
    pwi_alg_RPS = 36016                ' (PWI_ALG_RPS) 
    ''' <summary>
    ''' Every value here also appears in PWI_EntityItemType under the same name plus an underscore,
    ''' so CType(PWI_AlignmentType.pwi_alg_321, PWI_EntityItemType) yields pwi_alg_321_, because
    ''' both hold 36017.
    ''' </summary>
    pwi_alg_321 = 36017                ' (PWI_ALG_321)
    pwi_alg_FromPointCloud = 36024     ' (PWI_ALG_FROMPOINTCLOUD)
    pwi_alg_PointCloudPickedPts = 36035'(PWI_ALG_POINTCLOUDPICKEDPTS)
    pwi_alg_UserDefined = 36038        ' (PWI_ALG_USERDEFINED)
    ''' <summary>
    ''' 36042 is the highest value in this enumeration; a cast from any integer outside the listed
    ''' values still succeeds in VB but gives a value with no name.
    ''' </summary>
    pwi_alg_Offset = 36042             ' (PWI_ALG_OFFSET)
End Enum
''' <summary>
'''  The types of composite offsets
''' </summary>
<TypeIdentifier("ae1ad1b4-74bb-4af4-811b-81c1fba99848", "SylaDor.PWI_CompositeOffsetType")> _
Public Enum PWI_CompositeOffsetType
    ''' <summary>
    ''' Unlike the other two enumerations these values start at 0 and run consecutively, so
    ''' pwi_PROBED is what an unassigned field or variable of this type holds.
    ''' </summary>
    pwi_PROBED = 0
    pwi_PROBED_REVERSED = 1
    ''' <summary>
    ''' 2 is the largest named value; VB accepts a cast of any other integer to this type without
    ''' error, producing a value outside the named set.
    ''' </summary>
    pwi_LINK = 2
End Enum
''' <summary>
''' Item Type enumeration.  Represents a set of constants used to identify the 
''' object to an plug-in interface. 
''' </summary>
<TypeIdentifier("ae1ad1b4-74bb-4af4-811b-81c1fba99848", "SylaDor.PWI_EntityItemType")> _
Public Enum PWI_EntityItemType
    ''' <summary>
    ''' Zero is the default value of this type, so a variable or field that is never assigned reads
    ''' as this invalid marker rather than as a real item kind. As far as the listed values show, no
    ''' two members share a number, so converting a value back to a name gives one member.
    ''' </summary>
    pwi_InvalidEntityItemType = 0
    ''' <summary>
    ''' Group kinds take values between 36006 and 36056, but that span also holds non-group codes
    ''' such as 36008 for the probe change item and the pwi_alg_ codes, so a numeric range test
    ''' cannot pick out groups; compare against the named members instead.
    ''' </summary>
    pwi_grp_SurfPointsOnTheFly_ = 36046                              ' (PWI_GRP_SURFPOINTSONTHEFLY)
    pwi_grp_SurfPointsGuided_ = 36045                                ' (PWI_GRP_SURFPOINTSGUIDED)
    pwi_grp_SurfPointsCNC_ = 36052                                   ' (PWI_GRP_SURFPOINTS_CNC) 
    pwi_grp_EdgePointsOnTheFly_ = 36048                              ' (PWI_GRP_EDGEPOINTSONTHEFLY)
    pwi_grp_EdgePointsGuided_ = 36047                                ' (PWI_GRP_EDGEPOINTSGUIDED)
    pwi_grp_EdgePointsCNC_ = 36053                                   ' (PWI_GRP_EDGEPOINTS_CNC) 
    pwi_grp_Section_ = 36009                                         ' (PWI_GRP_SECTION)
    pwi_grp_SectionCNC_ = 36054                                      '(PWI_GRP_SECTION_CNC) 
    pwi_grp_SectionGuided_ = 36056                                   '(PWI_GRP_SECTION_GUIDED) 
    pwi_grp_GeometricGroup_ = 36006                                  ' (PWI_GRP_GEOMETRICGROUP)
    pwi_grp_PointCloudGroup_ = 36015                                 ' (PWI_GRP_POINTCLOUDGROUP)
    pwi_grp_SimpleMeasureGroup_ = 36027                              ' (PWI_GRP_SIMPLEMEASUREGROUP)
    ''' <summary>
    ''' The pwi_alg_ members reuse exactly the numbers of the PWI_AlignmentType members, for example
    ''' 36004 is pwi_alg_PlanLinePoint there and pwi_alg_PlanLinePoint_ here; an alignment kind
    ''' added to one list needs the same value added to the other to keep casts between them
    ''' meaningful.
    ''' </summary>
    pwi_alg_PlanLinePoint_ = 36004                                   ' (PWI_ALG_PLANELINEPOINT) 
    pwi_alg_3Spheres_ = 36010                                        ' (PWI_ALG_3SPHERES) 
    pwi_alg_3Circles_ = 36012                                        ' (PWI_ALG_3CIRCLES) 
    pwi_alg_FreeFormFit_ = 36003                                     ' (PWI_ALG_FREEFORMFIT) 
    pwi_alg_FromFile_ = 36011                                        ' (PWI_ALG_FROMFILE) 
    pwi_alg_FromGeometrics_ = 36013                                  ' (PWI_ALG_FROMGEOMETRICS) 
    pwi_alg_BestfitFromPoints_ = 36014                               ' (PWI_ALG_BESTFITFROMPOINTS) 
    pwi_alg_RPS_ = 36016                                             ' (PWI_ALG_RPS) 
    pwi_alg_321_ = 36017                                             ' (PWI_ALG_321) 
    pwi_alg_FromPointCloud_ = 36024                                  ' (PWI_ALG_FROMPOINTCLOUD) 
    pwi_alg_PointCloudPickedPts_ = 36035                             '(PWI_ALG_POINTCLOUDPICKEDPTS) 
    pwi_alg_UserDefined_ = 36038                                     ' (PWI_ALG_USERDEFINED) 
    pwi_alg_Offset_ = 36042                                          ' (PWI_ALG_OFFSET)
    ''' <summary>
    ''' These four surface and edge point codes fill 36100 to 36103, with the edge codes taking the
    ''' two lower numbers even though the surface codes are listed first.
    ''' </summary>
    pwi_srf_SurfacePointGuided_ = 36102                              ' (PWI_SRF_SURFACEPOINTGUIDED)
    pwi_srf_EdgePointGuided_ = 36100                                 ' (PWI_SRF_EDGEPOINTGUIDED)
    pwi_srf_SurfacePointOnTheFly_ = 36103                            ' (PWI_SRF_SURFACEPOINTONTHEFLY)
    pwi_srf_EdgePointOnTheFly_ = 36101                               ' (PWI_SRF_EDGEPOINTONTHEFLY)
    pwi_ent_NominalPoint_ = 36611                                    ' (PWI_ENT_NOMINALPOINT)
    pwi_ent_NominalVector_ = 36612                                   ' (PWI_ENT_NOMINALVECTOR)
    ''' <summary>
    ''' Plane items use 36200 to 36211, leaving 36201 and 36205 without a member, so a cast from
    ''' either of those numbers gives an unnamed value.
    ''' </summary>
    pwi_ent_Plane_Probed_ = 36200                                    ' (PWI_ENT_PLANE_PROBED)
    pwi_ent_Plane_Bissector_ = 36206                                 ' (PWI_ENT_PLANE_BISSECTOR) 
    pwi_ent_Plane_ParallelThroughPoint_ = 36204                      ' (PWI_ENT_PLANE_PARALLEL_THROUGH_POINT)  
    pwi_ent_Plane_ParallelThroughRefPoint_ = 36207                   ' (PWI_ENT_PLANE_PARALLEL_THROUGH_REFPOINT)
    pwi_ent_Plane_Nominal_ = 36208                                   ' (PWI_ENT_PLANE_NOMINAL)  
    pwi_ent_Plane_OffsetDistance_ = 36203                            ' (PWI_ENT_PLANE_OFFSET_DISTANCE) 
    pwi_ent_Plane_PointVector_ = 36202                               ' (PWI_ENT_PLANE_POINTVECTOR)
    pwi_ent_Plane_WithOffsetPoints_ = 36209                          ' (PWI_ENT_PLANE_WITH_OFFSET_POINTS) 
    pwi_ent_Plane_LineVector_ = 36210                                ' (PWI_ENT_PLANE_LINE_VECTOR) 
    pwi_ent_Plane_LinePoint_ = 36211                                 ' (PWI_ENT_PLANE_LINE_POINT)
    ''' <summary>
    ''' Line items fill 36300 to 36311 with no gaps, though pwi_ent_Line_AtAngle_ at 36308 is listed
    ''' after the higher values 36309 and 36310.
    ''' </summary>
    pwi_ent_Line_Probed_ = 36300                                     ' (PWI_ENT_LINE_PROBED)
    pwi_ent_Line_ThroughPoints_ = 36301                              ' (PWI_ENT_LINE_THROUGHPOINTS)
    pwi_ent_Line_ProjectedOnPlane_ = 36302                           ' (PWI_ENT_LINE_PROJECTEDONPLANE)
    pwi_ent_Line_Inter2Planes_ = 36303                               ' (PWI_ENT_LINE_INTER2PLANES)
    pwi_ent_Line_WithAngle_ = 36304                                  ' (PWI_ENT_LINE_WITHANGLE)
    pwi_ent_Line_Bissector_ = 36305                                  ' (PWI_ENT_LINE_BISSECTOR)
    pwi_ent_Line_ParallelTroughPoint_ = 36306                        ' (PWI_ENT_LINE_PARALLELTROUGHPOINT)
    pwi_ent_Line_PerpendicularTroughPoint_ = 36307                   ' (PWI_ENT_LINE_PERPENDICULARTROUGHPOINT) 
    pwi_ent_Line_WithOffsetPoints_ = 36309                           ' (PWI_ENT_LINE_WITHOFFSETPOINTS) 
    pwi_ent_Line_PointVector_ = 36310                                ' (PWI_ENT_LINE_POINTVECTOR) 
    pwi_ent_Line_AtAngle_ = 36308                                    ' (PWI_ENT_LINE_ATANGLE)
    pwi_ent_Line_AtDistance_ = 36311                                 ' (PWI_ENT_LINE_ATDISTANCE)
    ''' <summary>
    ''' Most point items lie in 36400 to 36410 (36402 and 36403 are unused), but
    ''' pwi_ent_Point_RetracePoint_ is 36614 and pwi_ent_Point_FeatureIntersection_ is 36622, among
    ''' the feature codes, so the hundreds digit alone does not identify every point item.
    ''' </summary>
    pwi_ent_Point_ProjectedOnLine_ = 36400                           ' (PWI_ENT_POINT_PROJECTEDONLINE)
    pwi_ent_Point_Inter2LinesProjected_ = 36401                      ' (PWI_ENT_POINT_INTER2LINES_PROJECTED)
    pwi_ent_Point_ProjectedOnPlane_ = 36404                          ' (PWI_ENT_POINT_PROJECTEDONPLANE)
    pwi_ent_Point_Middle_ = 36405                                    ' (PWI_ENT_POINT_MIDDLE) 
    pwi_ent_Point_InterPlaneLine_ = 36406                            ' (PWI_ENT_POINT_INTERPLANELINE)
    pwi_ent_Point_Inter3Planes_ = 36407                              ' (PWI_ENT_POINT_INTER3PLANES)
    pwi_ent_Point_Inter2Lines3D_ = 36408                             ' (PWI_ENT_POINT_INTER2LINES3D)
    pwi_ent_Point_RetracePoint_ = 36614                              ' (PWI_ENT_POINT_RETRACEPOINT)
    pwi_ent_Point_FeatureIntersection_ = 36622                       ' (PWI_ENT_POINT_FEATUREINTERSECTION)
    pwi_ent_Point_Best2Axis_ = 36409                                 ' (PWI_ENT_POINT_BEST2AXIS)
    pwi_ent_Point_Best2Plane_ = 36410                                ' (PWI_ENT_POINT_BEST2PLANE)
    ''' <summary>
    ''' The pwi_ent_Meas_ items lie in 36500 to 36509 except DistancePointPoint, which is 36668 in
    ''' the feature block.
    ''' </summary>
    pwi_ent_Meas_Angle2Lines_ = 36500                                ' (PWI_ENT_MEAS_ANGLE2LINES)
    pwi_ent_Meas_Angle2Planes_ = 36501                               ' (PWI_ENT_MEAS_ANGLE2PLANES)
    pwi_ent_Meas_3DAngle2Vectors_ = 36508                            ' (PWI_ENT_MEAS_3DANGLE2VECTORS)
    pwi_ent_Meas_3DAnglePlaneLine_ = 36509                           ' (PWI_ENT_MEAS_3DANGLEPLANELINE)
    pwi_ent_Meas_Distance2Points_ = 36502                            ' (PWI_ENT_MEAS_DISTANCE2POINTS)
    pwi_ent_Meas_DistancePointLine_ = 36503                          ' (PWI_ENT_MEAS_DISTANCEPOINTLINE)
    pwi_ent_Meas_DistancePointPlane_ = 36504                         ' (PWI_ENT_MEAS_DISTANCEPOINTPLANE)
    pwi_ent_Meas_RelativePosition_ = 36507                           ' (PWI_ENT_MEAS_RELATIVEPOSITION)
    pwi_ent_Meas_DistancePointPoint_ = 36668                         ' (PWI_ENT_MEAS_DISTANCEPOINTPOINT)
    ''' <summary>
    ''' The simple measurement items are split across three bands: 36550 to 36553, 36151 to 36165,
    ''' and 36196 to 36198 for the PLPAlign variants; not every member of the middle band ends in
    ''' _complex_, for example Distance2SinglePoints at 36155.
    ''' </summary>
    pwi_ent_SimplMeas_Distance2Planes_ = 36550                       ' (PWI_ENT_SIMPLMEAS_DISTANCE2PLANES)
    pwi_ent_SimplMeas_DistanceInOut2Circles_ = 36551                 ' (PWI_ENT_SIMPLMEAS_DISTANCEINOUT2CIRCLES)
    pwi_ent_SimplMeas_Thickness_MinMax2Circles_ = 36552              ' (PWI_ENT_SIMPLMEAS_THICKNESS_MINMAX2CIRCLES)
    pwi_ent_SimplMeas_Intersec_Circle_Line_ = 36553                  ' (PWI_ENT_SIMPLMEAS_INTERSEC_CIRCLE_LINE)
    pwi_ent_SimplMeas_Distance2Planes_complex_ = 36151               ' (PWI_ENT_SIMPLMEAS_DISTANCE2PLANES_COMPLEX)
    pwi_ent_SimplMeas_DistanceInOut2Circles_complex_ = 36152         ' (PWI_ENT_SIMPLMEAS_DISTANCEINOUT2CIRCLES_COMPLEX)
    pwi_ent_SimplMeas_Thickness_MinMax2Circles_complex_ = 36153      ' (PWI_ENT_SIMPLMEAS_THICKNESS_MINMAX2CIRCLES_COMPLEX)
    pwi_ent_SimplMeas_Distance2CircleCentres_complex_ = 36154        ' (PWI_ENT_SIMPLMEAS_DISTANCE2CIRCLECENTRES_COMPLEX) 
    pwi_ent_SimplMeas_Distance2SinglePoints_ = 36155                 ' (PWI_ENT_SIMPLMEAS_DISTANCE2SINGLEPOINTS)
    pwi_ent_SimplMeas_Intersec_Circle_Line_complex_ = 36156          ' (PWI_ENT_SIMPLMEAS_INTERSEC_CIRCLE_LINE_COMPLEX)
    pwi_ent_SimplMeas_DistancePlanePoint_complex_ = 36157            ' (PWI_ENT_SIMPLMEAS_DISTANCEPLANEPOINT_COMPLEX)
    pwi_ent_SimplMeas_DistanceLinePoint_complex_ = 36158             ' (PWI_ENT_SIMPLMEAS_DISTANCELINEPOINT_COMPLEX)
    pwi_ent_SimplMeas_AnglePlaneLine_complex_ = 36159                ' (PWI_ENT_SIMPLMEAS_ANGLEPLANELINE_COMPLEX)
    pwi_ent_SimplMeas_AngleLineLine_complex_ = 36160                 ' (PWI_ENT_SIMPLMEAS_ANGLELINELINE_COMPLEX)
    pwi_ent_SimplMeas_AnglePlanePlane_complex_ = 36161               ' (PWI_ENT_SIMPLMEAS_ANGLEPLANEPLANE_COMPLEX)
    pwi_ent_SimplMeas_NearestPoint2Axis_complex_ = 36162             ' (PWI_ENT_SIMPLMEAS_NEARESTPOINT2AXIS_COMPLEX)
    pwi_ent_SimplMeas_FurthestPoint2Axis_complex_ = 36163            ' (PWI_ENT_SIMPLMEAS_FURTHESTPOINT2AXIS_COMPLEX)
    pwi_ent_SimplMeas_NearestPoint2Plane_complex_ = 36164            ' (PWI_ENT_SIMPLMEAS_NEARESTPOINT2PLANE_COMPLEX)
    pwi_ent_SimplMeas_FurthestPoint2Plane_complex_ = 36165           ' (PWI_ENT_SIMPLMEAS_FURTHESTPOINT2PLANE_COMPLEX)
    pwi_ent_SimplMeas_PLPAlign_Plane_Line_PerpLine_ = 36196          ' (PWI_ENT_SIMPLMEAS_PLPALIGN_PLANE_LINE_PERPLINE)
    pwi_ent_SimplMeas_PLPAlign_Plane_Line_Circle_ = 36197            ' (PWI_ENT_SIMPLMEAS_PLPALIGN_PLANE_LINE_CIRCLE)
    pwi_ent_SimplMeas_PLPAlign_Plane_Circle_Circle_ = 36198          ' (PWI_ENT_SIMPLMEAS_PLPALIGN_PLANE_CIRCLE_CIRCLE)
    ''' <summary>
    ''' Feature codes share the 366xx block with other kinds: nominal point and vector at 36611 and
    ''' 36612, datum operations at 36606 and 36623 to 36629, true position at 36620, laser-scanned
    ''' items from 36630 and the virtual gauge at 36642, so sorting by value mixes these kinds
    ''' together.
    ''' </summary>
    pwi_ent_Feat_Slot_ = 36600                                       ' (PWI_ENT_FEAT_SLOT)
    pwi_ent_Feat_Rectangle_ = 36601                                  ' (PWI_ENT_FEAT_RECTANGLE)
    pwi_ent_Feat_Polygone_ = 36602                                   ' (PWI_ENT_FEAT_POLYGONE)
    pwi_ent_Feat_CircleThroughNPoints_ = 36603                       ' (PWI_ENT_FEAT_CIRCLETHROUGHNPOINTS)
    pwi_ent_Feat_ProbedCircle_ = 36604                               ' (PWI_ENT_FEAT_PROBEDCIRCLE)
    ''' <summary>
    ''' The probed ellipse is 36669, placed numerically after the circle-from-conic codes rather
    ''' than next to the probed circle at 36604.
    ''' </summary>
    pwi_ent_Feat_ProbedEllipse_ = 36669                              ' (PWI_ENT_FEAT_PROBEDELLIPSE)
    pwi_ent_Feat_Cylinder_ = 36607                                   ' (PWI_ENT_FEAT_CYLINDER)
    pwi_ent_Feat_Cone_ = 36608                                       ' (PWI_ENT_FEAT_CONE)
    pwi_ent_Feat_Sphere_ = 36609                                     ' (PWI_ENT_FEAT_SPHERE)
    pwi_ent_Feat_Torus_ = 36617                                      ' (PWI_ENT_FEAT_TORUS)
    pwi_ent_Feat_SinglePointCircle_ = 36610                          ' (PWI_ENT_FEAT_SINGLEPOINTCIRCLE)
    pwi_ent_Feat_Circle_PlaneConic_ = 36613                          ' (PWI_ENT_FEAT_CIRCLE_PLANECONIC)
    pwi_ent_Feat_Circle_ConeConic_ = 36661                           ' (PWI_ENT_FEAT_CIRCLE_CONECONIC)
    pwi_ent_Feat_Circle_ConicTorus_ = 36662                          ' (PWI_ENT_FEAT_CIRCLE_CONICTORUS) 
    pwi_ent_Feat_CircleOnConeAtHeight_ = 36618                       ' (PWI_ENT_FEAT_CIRCLEONCONEATHEIGHT)
    pwi_ent_Feat_CircleOnConeWithDiameter_ = 36619                   ' (PWI_ENT_FEAT_CIRCLEONCONEWITHDIAMETER)
    pwi_ent_Feat_Circle_Tori_ = 36664                                ' (PWI_ENT_FEAT_CIRCLE_TORI)
    pwi_ent_Feat_Ellipse_ConicPlane_ = 36667                         ' (PWI_ENT_FEAT_ELLIPSE_CONICPLANE)
    pwi_ent_Feat_Circle_SphereConic_ = 36666                         ' (PWI_ENT_FEAT_CIRCLE_SPHERECONIC) 
    ''' <summary>
    ''' The compound shapes occupy the contiguous run 36670 to 36675.
    ''' </summary>
    pwi_ent_Compound_Circle_ = 36670                                 ' (PWI_ENT_COMPOUND_CIRCLE) 
    pwi_ent_Compound_Ellipse_ = 36671                                ' (PWI_ENT_COMPOUND_ELLIPSE) 
    pwi_ent_Compound_Line_ = 36672                                   ' (PWI_ENT_COMPOUND_LINE)
    pwi_ent_Compound_Polygon_ = 36673                                ' (PWI_ENT_COMPOUND_POLYGON) 
    pwi_ent_Compound_Rectangle_ = 36674                              ' (PWI_ENT_COMPOUND_RECTANGLE)
    pwi_ent_Compound_RoundedSlot_ = 36675                            ' (PWI_ENT_COMPOUND_ROUNDEDSLOT)
    pwi_ent_TruePosition_ = 36620                                    ' (PWI_ENT_TRUEPOSITION)
    ''' <summary>
    ''' The GDT codes run contiguously from 36740 to 36752, except the datum, which is listed with
    ''' them but holds a value in the 360xx block.
    ''' </summary>
    pwi_ent_GDTPerpendicularity_ = 36740                             ' (PWI_ENT_GDTPERPENDICULARITY)
    pwi_ent_GDTParallelism_ = 36741                                  ' (PWI_ENT_GDTPARALLELISM)
    pwi_ent_GDTAngularity_ = 36742                                   ' (PWI_ENT_GDTANGULARITY)
    pwi_ent_GDTLinearDimension_ = 36743                              ' (PWI_ENT_GDTLINEARDIMENSION)
    pwi_ent_GDTAngularDimension_ = 36744                             ' (PWI_ENT_GDTANGULARDIMENSION)
    pwi_ent_GDTPosition_ = 36745                                     ' (PWI_ENT_GDTPOSITION)
    pwi_ent_GDTPositionCoaxiality_ = 36746                           ' (PWI_ENT_GDTPOSITIONCOAXIALITY)
    pwi_ent_GDTConcentricity_ = 36747                                ' (PWI_ENT_GDTCONCENTRICITY)
    pwi_ent_GDTSymmetry_ = 36748                                     ' (PWI_ENT_GDTSYMMETRY)
    pwi_ent_GDTCircularRunout_ = 36749                               ' (PWI_ENT_GDTCIRCULARRUNOUT)
    pwi_ent_GDTTotalRunout_ = 36750                                  ' (PWI_ENT_GDTTOTALRUNOUT)
    pwi_ent_GDTProfileOfASurface_ = 36751                            ' (PWI_ENT_GDTPROFILEOFASURFACE)
    pwi_ent_GDTProfileOfALine_ = 36752                               ' (PWI_ENT_GDTPROFILEOFALINE)
    ''' <summary>
    ''' 36037 places this datum directly below pwi_alg_UserDefined_ at 36038, well apart from the
    ''' other GDT members.
    ''' </summary>
    pwi_ent_GDTDatum_ = 36037                                        ' (PWI_ENT_GDTDATUM)
    ''' <summary>
    ''' The laser-scanned codes run from 36630 to 36645, with 36642 taken by pwi_ent_VirtualGauge_
    ''' rather than by a laser-scanned kind.
    ''' </summary>
    pwi_ent_LaserScannedCircle_ = 36630                              ' (PWI_ENT_LASERSCANNEDCIRCLE)
    pwi_ent_LaserScannedSlot_ = 36631                                ' (PWI_ENT_LASERSCANNEDSLOT)
    pwi_ent_LaserScannedRectangle_ = 36632                           ' (PWI_ENT_LASERSCANNEDRECTANGLE)
    pwi_ent_LaserScannedHexagon_ = 36633                             ' (PWI_ENT_LASERSCANNEDHEXAGON)
    pwi_ent_LaserScannedCorner_ = 36634                              ' (PWI_ENT_LASERSCANNEDCORNER)
    pwi_ent_LaserScannedPatch_ = 36635                               ' (PWI_ENT_LASERSCANNEDPATCH)
    pwi_ent_LaserScannedGapFlush_ = 36636                            ' (PWI_ENT_LASERSCANNEDGAPFLUSH)
    pwi_ent_LaserScannedSphere_ = 36637                              ' (PWI_ENT_LASERSCANNEDSPHERE)
    pwi_ent_LaserScannedCylinder_ = 36638                            ' (PWI_ENT_LASERSCANNEDCYLINDER)
    pwi_ent_LaserScannedSCorner_ = 36639                             ' (PWI_ENT_LASERSCANNEDSCORNER)
    pwi_ent_LaserScannedEdge_ = 36640                                ' (PWI_ENT_LASERSCANNEDEDGE)
    pwi_ent_LaserScannedCone_ = 36641                                ' (PWI_ENT_LASERSCANNEDCONE)
    pwi_ent_LaserScannedTorus_ = 36643                               ' (PWI_ENT_LASERSCANNEDTORUS) 
    pwi_ent_LaserScannedEllipse_ = 36644                             ' (PWI_ENT_LASERSCANNEDELLIPSE) 
    pwi_ent_LaserScannedPoint_ = 36645                               ' (PWI_ENT_LASERSCANNEDPOINT) 
    pwi_ent_DatumOnExistingFeatures_ = 36606                         ' (PWI_ENT_DATUMONEXISTINGFEATURES)
    pwi_ent_DatumShift_ = 36623                                      ' (PWI_ENT_DATUMSHIFT)
    pwi_ent_DatumRotate_ = 36624                                     ' (PWI_ENT_DATUMROTATE)
    pwi_ent_DatumRotateToFeature3D_ = 36625                          ' (PWI_ENT_DATUMROTATETOFEATURE3D)
    pwi_ent_DatumRotateToFeature2D_ = 36626                          ' (PWI_ENT_DATUMROTATETOFEATURE2D)
    pwi_ent_DatumImplicitCMM_ = 36627                                ' (PWI_ENT_DATUMIMPLICITCMM)
    pwi_ent_DatumImplicitPCS_ = 36628                                ' (PWI_ENT_DATUMIMPLICITPCS)
    pwi_ent_DatumUserDefined_ = 36629                                ' (PWI_ENT_DATUMUSERDEFINED)
    ''' <summary>
    ''' 36000 is the lowest value in this enumeration apart from the invalid marker 0.
    ''' </summary>
    pwi_ent_BestFit_ = 36000                                         ' (PWI_ENT_BESTFIT)
    pwi_ent_IntermediateProbePath_ = 36018                           ' (PWI_ENT_INTERMEDIATEPROBEPATH) 
    pwi_ent_Comment_ = 36001                                         ' (PWI_ENT_COMMENT)
    pwi_ent_ProbeChangeItem_ = 36008                                 ' (PWI_ENT_PROBECHANGEITEM)
    pwi_ent_ProbeAndParameters_ = 36043                              ' (PWI_ENT_PROBEANDPARAMETERS)
    ''' <summary>
    ''' The default probe parameters code 36044 directly follows the plain probe parameters code
    ''' 36043.
    ''' </summary>
    pwi_ent_ProbeAndParametersDefault_ = 36044                       ' (PWI_ENT_PROBEANDPARAMETERS_DEFAULT) 
    pwi_ent_BagOfPoints_ = 36700                                     ' (PWI_ENT_BAGOFPOINTS)
    pwi_ent_DigitisedCurve_ = 36701                                  ' (PWI_ENT_DIGITISEDCURVE)
    pwi_ent_CADViewState_ = 36019                                    ' (PWI_ENT_CADVIEWSTATE) 
    pwi_ent_CustomAction_ = 36020                                    ' (PWI_ENT_CUSTOMACTION) 
    pwi_ent_CustomStopReplay_ = 36025                                ' (PWI_ENT_CUSTOMSTOPREPLAY)
    pwi_ent_SyncColumnReplay_ = 36039                                ' (PWI_ENT_SYNCCOLUMNREPLAY)
    pwi_ent_CustomPrint_ = 36026                                     ' (PWI_ENT_CUSTOMPRINT)
    pwi_ent_MultiaxisConfiguration_ = 36021                          ' (PWI_ENT_MULTIAXISCONFIGURATION) 
    pwi_ent_CADViewReport_ = 36022                                   ' (PWI_ENT_CADVIEWREPORT)
    pwi_ent_ActiveAlignment_ = 36023                                 ' (PWI_ENT_ACTIVEALIGNMENT)
    pwi_ent_ActiveAlignmentObject_ = 36718                           '(PWI_ENT_ACTIVEALIGNMENTOBJECT)
    pwi_ent_VirtualGauge_ = 36642                                    ' (PWI_ENT_VIRTUALGAUGE)
    pwi_ent_Repeatability_ = 36034                                   ' (PWI_ENT_REPEATABILITY)
    pwi_ent_6_Degrees_Freedom_ = 36040                               ' (PWI_ENT_6_DEGREES_FREEDOM)
    pwi_ent_CurveFromCAD_ = 36041                                    ' (PWI_ENT_CURVEFROMCAD)
    pwi_ent_PickedCurve_ = 36049                                     ' (PWI_ENT_PICKEDCURVE)
    pwi_ent_DeltaTransform_ = 36050                                  ' (PWI_ENT_DELTATRANSFORM)
    pwi_ent_CollisionFreeLink_ = 36051                               ' (PWI_ENT_COLLISIONFREELINK)
    pwi_ent_ReportNote_ = 36057                                      ' (PWI_ENT_REPORTNOTE)
    ''' <summary>
    ''' 36058 is the highest value in the 360xx block, which still has numbers with no member, such
    ''' as 36002, 36005, 36007 and 36055, the last between the section codes 36054 and 36056.
    ''' </summary>
    pwi_ent_CollisionAvoidanceParameters_ = 36058                    ' (PWI_ENT_COLLISIONAVOIDANCEPARAMETERS)
End Enum
End Namespace
