Imports PITubeAddIn
Namespace Global.SylaDor


#Region "enumerations"


    ''' <summary>
    ''' Each member carries its own host code instead of following the one before it. Members are
    ''' grouped by workflow, so their order means nothing, and any new member needs its own explicit
    ''' value.
    ''' </summary>
    Public Enum PWI_GroupType
        pwi_grp_SurfPointsOnTheFly = &H8CCE 'OTF -> Classic,  inspect,  <Points>
        pwi_grp_SurfPointsGuided = &H8CCD 'Classic ->  inspect,  <Points>
        pwi_grp_SurfPointsCNC = &H8CD4 'CNC Scanning
        pwi_grp_EdgePointsOnTheFly = &H8CD0 'EdgeRings ->  inspect, on the fly,  <EdgePoints>
        pwi_grp_EdgePointsGuided = &H8CCF 'EdgeRings ->  inspect, Guided,  <EdgePoints>
        pwi_grp_EdgePointsCNC = &H8CD5 'CNC edge scanning 
        pwi_grp_Section = &H8CA9 'EdgeRings ->  inspect, Section,  <Section>
        pwi_grp_SectionCNC = &H8CD6 'CNC section scanning
        pwi_grp_SectionGuided = &H8CD8 'Guided Section -> Full auto,  <section>
        pwi_grp_GeometricGroup = &H8CA6 'Classic inspect Group -> Full auto, Geometirc,  <Geometric>
        pwi_grp_PointCloudGroup = &H8CAF 'Point Clouds Group -> Full auto, Optical Acquistion,  <PointCloud>
        pwi_grp_SimpleMeasureGroup = &H8CBB 'Simple Measure Group -> Full auto, Simple Measure,  <SimpleMeasure> 
    End Enum

#Region "GeometricItemType"
    ''' <summary>
    ''' The comment headings are not numeric ranges. A test on the first and last value of a block
    ''' misses the outliers noted below, so compare against named members.
    ''' </summary>
    Public Enum PWI_GeometricItemType
        'geomtric items ( table) 
        pwi_ent_NominalPoint = &H8F03 'nominal point
        pwi_ent_NominalVector = &H8F04 'nominal vector

        'Constructed Planes
        pwi_ent_Plane_Probed = &H8D68 'plane probed item
        pwi_ent_Plane_Bissector = &H8D6E
        pwi_ent_Plane_ParallelThroughRefPoint = &H8D6F
        pwi_ent_Plane_ParallelThroughPoint = &H8D6C
        pwi_ent_Plane_Nominal = &H8D70
        pwi_ent_Plane_OffsetDistance = &H8D6B
        pwi_ent_Plane_PointVector = &H8D6A
        pwi_ent_Plane_WithOffsetPoints = &H8D71
        pwi_ent_Plane_LineVector = &H8D72
        pwi_ent_Plane_LinePoint = &H8D73

        'Constructed Lines
        pwi_ent_Line_Probed = &H8DCC
        pwi_ent_Line_ThroughPoints = &H8DCD
        pwi_ent_Line_ProjectedOnPlane = &H8DCE
        pwi_ent_Line_Inter2Planes = &H8DCF
        pwi_ent_Line_WithAngle = &H8DD0
        pwi_ent_Line_Bissector = &H8DD1
        pwi_ent_Line_ParallelTroughPoint = &H8DD2
        pwi_ent_Line_PerpendicularTroughPoint = &H8DD3
        pwi_ent_Line_WithOffsetPoints = &H8DD5
        pwi_ent_Line_PointVector = &H8DD6
        ''' <summary>
        ''' Declared after PointVector (&amp;H8DD6) but valued &amp;H8DD4. A member added after this
        ''' one without a value would get &amp;H8DD5, the same code as WithOffsetPoints.
        ''' </summary>
        pwi_ent_Line_AtAngle = &H8DD4
        pwi_ent_Line_AtDistance = &H8DD7

        'Constructed Points
        pwi_ent_Point_ProjectedOnLine = &H8E30
        pwi_ent_Point_Inter2LinesProjected = &H8E31
        pwi_ent_Point_ProjectedOnPlane = &H8E34
        pwi_ent_Point_Middle = &H8E35
        pwi_ent_Point_InterPlaneLine = &H8E36
        pwi_ent_Point_Inter3Planes = &H8E37
        pwi_ent_Point_Inter2Lines3D = &H8E38
        ''' <summary>
        ''' These two point codes (&amp;H8F06 and &amp;H8F0E) sit among the feature codes, outside
        ''' the &amp;H8E30 to &amp;H8E3A run of the other constructed points.
        ''' </summary>
        pwi_ent_Point_RetracePoint = &H8F06
        pwi_ent_Point_FeatureIntersection = &H8F0E
        pwi_ent_Point_Best2Axis = &H8E39
        pwi_ent_Point_Best2Plane = &H8E3A

        'Constructed Measures
        pwi_ent_Meas_Angle2Lines = &H8E94
        pwi_ent_Meas_Angle2Planes = &H8E95
        pwi_ent_Meas_3DAngle2Vectors = &H8E9C
        pwi_ent_Meas_3DAnglePlaneLine = &H8E9D
        pwi_ent_Meas_Distance2Points = &H8E96
        pwi_ent_Meas_DistancePointLine = &H8E97
        pwi_ent_Meas_DistancePointPlane = &H8E98
        pwi_ent_Meas_RelativePosition = &H8E9B
        ''' <summary>
        ''' Unlike the other constructed measures (&amp;H8E94 to &amp;H8E9D), this one is
        ''' &amp;H8F3C, next to ProbedEllipse at &amp;H8F3D.
        ''' </summary>
        pwi_ent_Meas_DistancePointPoint = &H8F3C

        'Simple Measures
        pwi_ent_SimplMeas_Distance2Planes = &H8EC6 'distance between two planes simple measure
        pwi_ent_SimplMeas_DistanceInOut2Circles = &H8EC7 'in/out from two circles simple measure
        pwi_ent_SimplMeas_Thickness_MinMax2Circles = &H8EC8 'min/max from two circles simple measure
        pwi_ent_SimplMeas_Intersec_Circle_Line = &H8EC9
        ''' <summary>
        ''' The complex variants run from &amp;H8D37 to &amp;H8D41, below the plane codes. The plain
        ''' simple measures above use &amp;H8EC6 to &amp;H8EC9.
        ''' </summary>
        pwi_ent_SimplMeas_Distance2Planes_complex = &H8D37 'simple measure for two planes (was calling in classic NFO "complex simple measure")
        pwi_ent_SimplMeas_DistanceInOut2Circles_complex = &H8D38 'simple measure for two circles Was "distance between centers" du sur-type "complex simple measure"
        pwi_ent_SimplMeas_Thickness_MinMax2Circles_complex = &H8D39 'simple measure for two circles Was "distance in/out (radius)" du sur-type "complex simple measure"  
        pwi_ent_SimplMeas_Distance2CircleCentres_complex = &H8D3A 'simple measure for 2 circle centres
        pwi_ent_SimplMeas_Distance2SinglePoints = &H8D3B
        pwi_ent_SimplMeas_Intersec_Circle_Line_complex = &H8D3C
        pwi_ent_SimplMeas_DistancePlanePoint_complex = &H8D3D
        pwi_ent_SimplMeas_DistanceLinePoint_complex = &H8D3E
        pwi_ent_SimplMeas_AnglePlaneLine_complex = &H8D3F
        pwi_ent_SimplMeas_AngleLineLine_complex = &H8D40
        pwi_ent_SimplMeas_AnglePlanePlane_complex = &H8D41

        'features
        pwi_ent_Feat_Slot = &H8EF8
        pwi_ent_Feat_Rectangle = &H8EF9
        pwi_ent_Feat_Polygone = &H8EFA
        pwi_ent_Feat_CircleThroughNPoints = &H8EFB
        pwi_ent_Feat_ProbedCircle = &H8EFC
        pwi_ent_Feat_ProbedEllipse = &H8F3D
        pwi_ent_Feat_Cylinder = &H8EFF
        pwi_ent_Feat_Cone = &H8F00
        pwi_ent_Feat_Sphere = &H8F01
        pwi_ent_Feat_Torus = &H8F09
        pwi_ent_Feat_SinglePointCircle = &H8F02
        pwi_ent_Feat_Circle_PlaneConic = &H8F05
        pwi_ent_Feat_Circle_ConeConic = &H8F35
        pwi_ent_Feat_Circle_ConicTorus = &H8F36
        pwi_ent_Feat_CircleOnConeAtHeight = &H8F0A
        pwi_ent_Feat_CircleOnConeWithDiameter = &H8F0B
        pwi_ent_Feat_Circle_Tori = &H8F38
        pwi_ent_Feat_Circle_SphereConic = &H8F3A
        pwi_ent_Feat_Ellipse_ConicPlane = &H8F3B

        'Compound Features
        pwi_ent_Compound_Circle = &H8F3E
        pwi_ent_Compound_Ellipse = &H8F3F
        pwi_ent_Compound_Line = &H8F40
        pwi_ent_Compound_Polygon = &H8F41
        pwi_ent_Compound_Rectangle = &H8F42
        pwi_ent_Compound_RoundedSlot = &H8F43

        'reference Bigeometriques
        pwi_ent_TruePosition = &H8F0C 'Position relative

        'GD&T geometric tolerance features
        pwi_ent_GDTPerpendicularity = &H8F84
        pwi_ent_GDTParallelism = &H8F85
        pwi_ent_GDTAngularity = &H8F86
        pwi_ent_GDTLinearDimension = &H8F87
        pwi_ent_GDTAngularDimension = &H8F88
        pwi_ent_GDTPosition = &H8F89
        pwi_ent_GDTPositionCoaxiality = &H8F8A
        pwi_ent_GDTConcentricity = &H8F8B
        pwi_ent_GDTSymmetry = &H8F8C
        pwi_ent_GDTCircularRunout = &H8F8D
        pwi_ent_GDTTotalRunout = &H8F8E
        pwi_ent_GDTProfileOfASurface = &H8F8F
        pwi_ent_GDTProfileOfALine = &H8F90

        'laser scanned features
        pwi_ent_LaserScannedCircle = &H8F16
        pwi_ent_LaserScannedSlot = &H8F17
        pwi_ent_LaserScannedRectangle = &H8F18
        pwi_ent_LaserScannedHexagon = &H8F19
        pwi_ent_LaserScannedCorner = &H8F1A
        pwi_ent_LaserScannedPatch = &H8F1B
        pwi_ent_LaserScannedGapFlush = &H8F1C
        pwi_ent_LaserScannedSphere = &H8F1D
        pwi_ent_LaserScannedCylinder = &H8F1E
        pwi_ent_LaserScannedSCorner = &H8F1F
        pwi_ent_LaserScannedEdge = &H8F20
        pwi_ent_LaserScannedCone = &H8F21
        pwi_ent_LaserScannedTorus = &H8F23
        pwi_ent_LaserScannedEllipse = &H8F24
        pwi_ent_LaserScannedPoint = &H8F25

        ''' <summary>
        ''' VirtualGauge takes &amp;H8F22, between LaserScannedCone and LaserScannedTorus, so the
        ''' laser-scanned codes do not form one unbroken run.
        ''' </summary>
        pwi_ent_VirtualGauge = &H8F22
        pwi_ent_DigitisedCurve = &H8F5D
    End Enum

#End Region

#End Region


End Namespace
