' Builds and reads inspection items through the measurement document's COM object model. Shared
' factory methods add points, lines, planes, cylinders, tori, distance and relative-position
' measurements, datum shifts and alignments to a geometric group or document; each one sets the
' name, reference links and nominals and then calls Refresh. GetMeasuredPointCoordinates reads
' nominal and measured XYZ from three point-like item kinds into Struct3DMeasPoint, and
' CreateBestFitFromPoints uses it to seed best-fit nominals from each feature's parent.
' CreatePLPAlignment takes the plane, line and point types that CreatePlaneLinePoint,
' CreateLineThroughPoints and CreatePointInterPlaneLine return, so those items must be created
' first. The cylinder helpers derive the axis, midpoint and height from two end points, and
' GetStartPoint_Cyl and GetEndPoint_Cyl reverse this by moving half the height either way.
Imports System.Windows.Forms
Imports TordaRia
Imports SylaDor
Imports pwiCOMGeometry
Imports PWIMATHBOXLib

Public Class clsPWIObjects

    ''' <summary>
    ''' Text containing an "e" or "E" after the first character is parsed as scientific notation,
    ''' so "1.5e3" gives 1500. Any text that fails to parse returns 0, which callers cannot tell
    ''' apart from a real zero.
    ''' </summary>
    Public Shared Function dblConvert(ByVal s As String) As Double
        ' The Double receives a parsed Decimal, so input is limited to the Decimal range; a value
        ' such as "1e30" fails to parse and stays 0.
        Dim d As Double = 0
        ' CompareMethod.Text makes the search case-insensitive, and a result above 1 needs the e
        ' after the first character; text that starts with e takes the Convert branch, fails there
        ' and returns 0.
        If InStr(1, s, "e", CompareMethod.Text) > 1 Then
            Decimal.TryParse(s, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, d)
        Else
            Try
                ' Convert.ToDecimal parses in the invariant culture's number style, which accepts
                ' a comma as a thousands separator, so "1,5" gives 15; null text converts to 0.
                d = Convert.ToDecimal(s, System.Globalization.CultureInfo.InvariantCulture)
            Catch
            End Try
        End If
        Return d
    End Function

    ''' <summary>
    ''' Reads the nominal and, when available, the measured X, Y, Z of a point-like sequence item
    ''' for measure oMeas, rounded to iDecimalPlaces. Only the three item types in the Select are
    ''' handled. Any other type, or an exception outside the inner blocks (for instance an object
    ''' that is not a SequenceItem), gives the structure's default value: all coordinates 0 and Name
    ''' Nothing. The exception case also shows a message box.
    ''' </summary>
    Public Shared Function GetMeasuredPointCoordinates(oMeas As measure, oPointFeature As Object, Optional iDecimalPlaces As Integer = 3) As Struct3DMeasPoint

        Try

            Dim oStructPoint As New Struct3DMeasPoint

            Dim oType As PWI_EntityItemType = CType(oPointFeature, SequenceItem).ItemType
            Select Case oType

                Case PWI_EntityItemType.pwi_ent_Point_InterPlaneLine_
                    Dim oPLP As Point_InterPlaneLine = CType(oPointFeature, Point_InterPlaneLine)
                    oStructPoint.Name = oPLP.Name
                    oStructPoint.XNominal = oPLP.PropertyPoint.Nominal(0)
                    oStructPoint.YNominal = oPLP.PropertyPoint.Nominal(1)
                    oStructPoint.ZNominal = oPLP.PropertyPoint.Nominal(2)

                    ' Measured values are read only when the year of the date that Measure returns
                    ' for oMeas is not 1900; otherwise, or if reading throws, XMeas to ZMeas stay
                    ' 0 while the nominals are still returned.
                    Try
                        If Not Year(oPLP.Measure(oMeas)) = 1900 Then
                            oStructPoint.XMeas = oPLP.PropertyPoint.Measured(0, oMeas)
                            oStructPoint.YMeas = oPLP.PropertyPoint.Measured(1, oMeas)
                            oStructPoint.ZMeas = oPLP.PropertyPoint.Measured(2, oMeas)
                        End If
                    Catch ex As Exception

                    End Try

                ' Same reading as the plane-line case, here for a point built from two 3D lines.
                Case PWI_EntityItemType.pwi_ent_Point_Inter2Lines3D_
                    Dim oPLP As Point_Inter2Lines3D = CType(oPointFeature, Point_Inter2Lines3D)
                    oStructPoint.Name = oPLP.Name
                    oStructPoint.XNominal = oPLP.PropertyPoint.Nominal(0)
                    oStructPoint.YNominal = oPLP.PropertyPoint.Nominal(1)
                    oStructPoint.ZNominal = oPLP.PropertyPoint.Nominal(2)

                    Try
                        If Not Year(oPLP.Measure(oMeas)) = 1900 Then
                            oStructPoint.XMeas = oPLP.PropertyPoint.Measured(0, oMeas)
                            oStructPoint.YMeas = oPLP.PropertyPoint.Measured(1, oMeas)
                            oStructPoint.ZMeas = oPLP.PropertyPoint.Measured(2, oMeas)
                        End If
                    Catch ex As Exception

                    End Try

                ' Values are read through PropertyRelativePosition, so the nominal X, Y, Z are a
                ' difference vector (point 2 minus point 1, as CreateMeasRelativePosition sets
                ' them) rather than a location.
                Case PWI_EntityItemType.pwi_ent_Meas_RelativePosition_
                    Dim oPLP As Meas_RelativePosition = CType(oPointFeature, Meas_RelativePosition)
                    oStructPoint.Name = oPLP.Name
                    oStructPoint.XNominal = oPLP.PropertyRelativePosition.Nominal(0)
                    oStructPoint.YNominal = oPLP.PropertyRelativePosition.Nominal(1)
                    oStructPoint.ZNominal = oPLP.PropertyRelativePosition.Nominal(2)

                    Try
                        If Not Year(oPLP.Measure(oMeas)) = 1900 Then
                            oStructPoint.XMeas = oPLP.PropertyRelativePosition.Measured(0, oMeas)
                            oStructPoint.YMeas = oPLP.PropertyRelativePosition.Measured(1, oMeas)
                            oStructPoint.ZMeas = oPLP.PropertyRelativePosition.Measured(2, oMeas)
                        End If
                    Catch ex As Exception

                    End Try

                ' Returning Nothing from a function that returns a Structure gives its default
                ' value, so callers receive zeros, not a null they could test for.
                Case Else
                    Return Nothing
            End Select


            ' Math.Round rounds half to even; with the default 3 places, 12.34567 becomes 12.346,
            ' and measured values never read stay 0.
            oStructPoint.XNominal = Math.Round(oStructPoint.XNominal, iDecimalPlaces)
            oStructPoint.YNominal = Math.Round(oStructPoint.YNominal, iDecimalPlaces)
            oStructPoint.ZNominal = Math.Round(oStructPoint.ZNominal, iDecimalPlaces)
            oStructPoint.XMeas = Math.Round(oStructPoint.XMeas, iDecimalPlaces)
            oStructPoint.YMeas = Math.Round(oStructPoint.YMeas, iDecimalPlaces)
            oStructPoint.ZMeas = Math.Round(oStructPoint.ZMeas, iDecimalPlaces)

            Return oStructPoint

        Catch ex As Exception


            ' The failure is shown to the user, and the default structure is returned so the
            ' caller can carry on.
            MessageBox.Show(ex.Message)
            Return Nothing

        End Try

    End Function

    Public Structure Struct3DPoint
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
    End Structure

    ''' <summary>
    ''' GetMeasuredPointCoordinates fills Name and the nominal and measured X, Y, Z fields; it
    ''' leaves the L, T and A fields at 0.
    ''' </summary>
    Public Structure Struct3DMeasPoint
        Dim Name As String

        Dim XNominal As Double
        Dim YNominal As Double
        Dim ZNominal As Double

        Dim XMeas As Double
        Dim YMeas As Double
        Dim ZMeas As Double

        Dim LNominal As Double
        Dim TNominal As Double
        Dim ANominal As Double

        Dim LMeas As Double
        Dim TMeas As Double
        Dim AMeas As Double
    End Structure


#Region "Basic Alignments Functions"
    ''' <summary>
    ''' Builds a from-geometrics alignment with three links: the plane feature with main direction
    ''' X+, the line feature with Z+, and the point feature placed at the origin (0,0,0). Links and
    ''' Parameters are indexed from 1. Each parameter slot is cast to ParameterDirection or
    ''' ParameterPoint3D, so this alignment type's slot order must match those casts. Refresh runs
    ''' only after all three links are set.
    ''' </summary>
    Public Shared Function CreatePLPAlignment(oDOC As Document, sName As String, oPlane As Plane_LinePoint, oLine As Line_ThroughPoints, oPoint As Point_InterPlaneLine) As AlignmentItem

        Dim oAlign As AlignmentItem = oDOC.SequenceItems.AddAlignment(PWI_AlignmentType.pwi_alg_FromGeometrics)
        oAlign.Name = sName
        CType(oAlign.Links.Item(1), SimpleLink).Feature = oPlane.FeaturePlane
        CType(oAlign.Parameters.Item(1), ParameterDirection).Direction = PWI_MainDirection.pwi_maindir_XPlus
        CType(oAlign.Links.Item(2), SimpleLink).Feature = oLine.FeatureLine
        CType(oAlign.Parameters.Item(2), ParameterDirection).Direction = PWI_MainDirection.pwi_maindir_ZPlus
        CType(oAlign.Links.Item(3), SimpleLink).Feature = oPoint.FeaturePoint
        CType(oAlign.Parameters.Item(3), ParameterPoint3D).SetCoordinates(0, 0, 0)
        oAlign.Refresh()

        Return oAlign
    End Function


    ''' <summary>
    ''' Best-fit alignment from exactly three point features placed in links 1 to 3; unlike
    ''' CreateBestFitFromPoints, it writes no nominal coordinates into the best-fit parameters.
    ''' </summary>
    Public Shared Function CreateBestFitFrom3Points(oDOC As Document, sName As String, oPoint1 As SylaDor.Feature, oPoint2 As SylaDor.Feature, oPoint3 As SylaDor.Feature) As AlignmentItem

        Dim oAlign As AlignmentItem = oDOC.SequenceItems.AddAlignment(PWI_AlignmentType.pwi_alg_BestfitFromPoints)
        oAlign.Name = sName
        CType(oAlign.Links(1), SimpleLink).Feature = oPoint1
        CType(oAlign.Links(2), SimpleLink).Feature = oPoint2
        CType(oAlign.Links(3), SimpleLink).Feature = oPoint3
        oAlign.Refresh()

        Return oAlign
    End Function

    ''' <summary>
    ''' Builds a best-fit alignment from any number of point features; each nominal comes from the
    ''' feature's Parent item in the document's active measure.
    ''' </summary>
    Public Shared Function CreateBestFitFromPoints(oDOC As Document, sName As String, oFeatures As List(Of Feature)) As AlignmentItem

        Dim oAlign As AlignmentItem = oDOC.SequenceItems.AddAlignment(PWI_AlignmentType.pwi_alg_BestfitFromPoints)
        oAlign.Name = sName

        ' Parameters(3) holds the best-fit points, and the loop assumes it already has three
        ' entries, so Add runs only from the fourth feature on; with five features, entries 1 to 3
        ' are filled in place and two are added for k = 4 and 5.
        Dim oParamBF As ParameterBestFitPosPoints = CType(oAlign.Parameters(3), ParameterBestFitPosPoints)

        For k As Integer = 1 To oFeatures.Count
            ' The list is zero-based while links and best-fit entries start at 1, hence k - 1; if
            ' the parent is not one of the three point kinds GetMeasuredPointCoordinates handles,
            ' the nominal written below is (0,0,0).
            Dim oStructPoint = GetMeasuredPointCoordinates(oDOC.ActiveMeasure, oFeatures(k - 1).Parent)

            If k > 3 Then oParamBF.Add()

            oParamBF.Item(k).Point.SetCoordinates(oStructPoint.XNominal, oStructPoint.YNominal, oStructPoint.ZNominal)
            CType(oAlign.Links(k), SimpleLink).Feature = oFeatures(k - 1)
        Next
        ' With an empty list the loop never runs and the alignment is refreshed with no links set;
        ' with fewer than three features, the remaining entries keep whatever they held.
        oAlign.Refresh()

        Return oAlign
    End Function

#End Region

#Region "Basic Feature Functions"

    ''' <summary>
    ''' Adds a nominal point at the given coordinates. When oOrigin is supplied, its datum feature
    ''' becomes the point's local coordinate system; otherwise that property is left as created.
    ''' </summary>
    Public Shared Function CreatePointByCoordinates(oGroup As GeometricGroup, sName As String, X As Double, Y As Double, Z As Double, Optional oOrigin As DatumShift = Nothing) As NominalPoint
        Dim oPoint As NominalPoint
        oPoint = oGroup.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_NominalPoint_)
        oPoint.Name = sName
        oPoint.ParameterPoint.SetCoordinates(X, Y, Z)
        If Not oOrigin Is Nothing Then
            oPoint.LocalCoordinateSystem = oOrigin.FeatureDatum
        End If
        oPoint.Refresh()
        Return oPoint
    End Function

    ''' <summary>
    ''' Adds a datum shift whose new origin is defined implicitly by an existing feature; the result
    ''' can be passed as oOrigin to the point factories, which use its FeatureDatum.
    ''' </summary>
    Public Shared Function CreateDatumShifted(oGroup As GeometricGroup, sName As String, OriFeature As Feature) As DatumShift
        Dim oNewOrigin As DatumShift

        oNewOrigin = oGroup.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_DatumShift_)
        oNewOrigin.Name = sName
        oNewOrigin.ParameterNewOrigin.type = PWI_ParameterEXType.pvex_BASED_ON_EXISTING
        oNewOrigin.ParameterNewOrigin.ImplicitDefinition.Feature = OriFeature

        oNewOrigin.Refresh()

        Return oNewOrigin
    End Function

    ''' <summary>
    ''' The nominal relative position is the component difference of the theoretical points, point 2
    ''' minus point 1: (10,0,5) and (13,4,5) give (3,4,0). Only the relative position is output to
    ''' the report; the location is hidden.
    ''' </summary>
    Public Shared Function CreateMeasRelativePosition(oGroup As GeometricGroup, sName As String, oRefPoint1 As SylaDor.Feature, X1Theo As Double, Y1Theo As Double, Z1Theo As Double, oRefPoint2 As SylaDor.Feature, X2Theo As Double, Y2Theo As Double, Z2Theo As Double) As Meas_RelativePosition
        Dim oDist As Meas_RelativePosition
        oDist = oGroup.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_Meas_RelativePosition_)
        oDist.Name = sName
        oDist.ReferencePoint1.Feature = oRefPoint1
        oDist.ReferencePoint2.Feature = oRefPoint2
        oDist.PropertyRelativePosition.SetNominals(X2Theo - X1Theo, Y2Theo - Y1Theo, Z2Theo - Z1Theo)

        oDist.PropertyLocation.OutputToReport = False
        oDist.PropertyRelativePosition.OutputToReport = True

        oDist.Refresh()
        Return oDist
    End Function


    ''' <summary>
    ''' Adds a two-point distance linking the given features. The nominal comes from
    ''' MathTools.DistanceBetween2Points over the two coordinate triples, which are not checked
    ''' against the features' own nominals.
    ''' </summary>
    Public Shared Function CreateMeasDistance2Points(oGroup As GeometricGroup, sName As String, ReferencePoint1 As SylaDor.Feature, ReferencePoint2 As SylaDor.Feature, X1 As Double, Y1 As Double, Z1 As Double, X2 As Double, Y2 As Double, Z2 As Double) As Meas_Distance2Points
        Dim oMeasD As Meas_Distance2Points

        oMeasD = oGroup.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Meas_Distance2Points)
        oMeasD.Name = sName
        oMeasD.ReferencePoint1.Feature = ReferencePoint1
        oMeasD.ReferencePoint2.Feature = ReferencePoint2
        oMeasD.PropertyDistance.Nominal = MathTools.DistanceBetween2Points(X1, Y1, Z1, X2, Y2, Z2)
        oMeasD.Refresh()

        Return oMeasD
    End Function

    ''' <summary>
    ''' Adds the intersection point of a plane and a line with the given nominal coordinates; an
    ''' optional datum shift sets its local coordinate system, and the point is kept out of the
    ''' report.
    ''' </summary>
    Public Shared Function CreatePointInterPlaneLine(oGroup As GeometricGroup, sName As String, ReferencePlane As SylaDor.Feature, ReferenceLine As SylaDor.Feature, NominalX As Double, NominalY As Double, NominalZ As Double, Optional oOrigin As DatumShift = Nothing) As Point_InterPlaneLine
        Dim oPointPLP As Point_InterPlaneLine
        oPointPLP = oGroup.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_Point_InterPlaneLine_)
        oPointPLP.Name = sName
        oPointPLP.ReferencePlane.Feature = ReferencePlane
        oPointPLP.ReferenceLine.Feature = ReferenceLine
        oPointPLP.PropertyPoint.SetNominals(NominalX, NominalY, NominalZ)
        If Not oOrigin Is Nothing Then
            oPointPLP.LocalCoordinateSystem = oOrigin.FeatureDatum
        End If
        oPointPLP.PropertyPoint.OutputToReport = False

        oPointPLP.Refresh()
        Return oPointPLP
    End Function

    ''' <summary>
    ''' Adds a cylinder from two axis end points. The base point is their midpoint, the direction is
    ''' the normalised P1-to-P2 vector, and the height is the distance between them unless
    ''' ManualLength replaces it. For (0,0,0) and (0,0,10) this gives base (0,0,5), direction
    ''' (0,0,1) and height 10, from which GetStartPoint_Cyl and GetEndPoint_Cyl recover both ends.
    ''' </summary>
    Public Shared Function CreateFeatCylinder(oGroup As GeometricGroup, sName As String, X1 As Double, Y1 As Double, Z1 As Double, X2 As Double, Y2 As Double, Z2 As Double, Radius As Double, Optional ManualLength As Double = -1) As Feat_Cylinder
        Dim dblDeltaX As Double = X2 - X1
        Dim dblDeltaY As Double = Y2 - Y1
        Dim dblDeltaZ As Double = Z2 - Z1
        ' When both points coincide the length is 0 and these components are NaN; they are used
        ' only in the branch that requires dist to be nonzero.
        Dim dblVectN1 As Double = dblDeltaX / Math.Sqrt(dblDeltaX * dblDeltaX + dblDeltaY * dblDeltaY + dblDeltaZ * dblDeltaZ)
        Dim dblVectN2 As Double = dblDeltaY / Math.Sqrt(dblDeltaX * dblDeltaX + dblDeltaY * dblDeltaY + dblDeltaZ * dblDeltaZ)
        Dim dblVectN3 As Double = dblDeltaZ / Math.Sqrt(dblDeltaX * dblDeltaX + dblDeltaY * dblDeltaY + dblDeltaZ * dblDeltaZ)
        Dim midX As Double = (X1 + X2) / 2
        Dim midY As Double = (Y1 + Y2) / 2
        Dim midZ As Double = (Z1 + Z2) / 2
        Dim dist As Double = Math.Sqrt(dblDeltaX * dblDeltaX + dblDeltaY * dblDeltaY + dblDeltaZ * dblDeltaZ)

        Dim oNewCyl As Feat_Cylinder = oGroup.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Feat_Cylinder)
        oNewCyl.Name = sName
        oNewCyl.ParameterBasePoint.SetCoordinates(midX, midY, midZ)
        oNewCyl.PropertyRadius.Nominal = Radius
        oNewCyl.PropertyCylindricity.OutputToReport = False
        oNewCyl.PropertyDirection.OutputToReport = False
        oNewCyl.PropertyRadius.OutputToReport = False
        ' ManualLength = -1 means "use the point distance", so any other value, including 0 or
        ' other negatives, is taken as the height.
        If Not dist = 0 Then
            If ManualLength = -1 Then
                oNewCyl.ParameterHeight.Value = dist
            Else
                oNewCyl.ParameterHeight.Value = ManualLength
            End If
            oNewCyl.PropertyDirection.CoordinateType.CoordType = pwiCOMGeometry.geomVector3DCoordinateType.geomv3d_IJK
            oNewCyl.PropertyDirection.SetNominals(dblVectN1, dblVectN2, dblVectN3)
        Else
            oNewCyl.ParameterHeight.Value = 20
            oNewCyl.PropertyDirection.SetNominals(0, 0, 1)
            oNewCyl.ParameterOrientation.Vector.SetCoordinates(1, 0, 0)
            oNewCyl.UseNominals = False

        End If
        oNewCyl.Refresh()

        Return oNewCyl
    End Function

    ''' <summary>
    ''' Same construction as CreateFeatCylinder, for a laser-scanned cylinder, with the same NaN,
    ''' ManualLength and fallback rules.
    ''' </summary>
    Public Shared Function CreateFeatCylinderScanned(oGroup As GeometricGroup, sName As String, X1 As Double, Y1 As Double, Z1 As Double, X2 As Double, Y2 As Double, Z2 As Double, Radius As Double, Optional ManualLength As Double = -1) As LaserScannedCylinder
        Dim dblDeltaX As Double = X2 - X1
        Dim dblDeltaY As Double = Y2 - Y1
        Dim dblDeltaZ As Double = Z2 - Z1
        Dim dblVectN1 As Double = dblDeltaX / Math.Sqrt(dblDeltaX * dblDeltaX + dblDeltaY * dblDeltaY + dblDeltaZ * dblDeltaZ)
        Dim dblVectN2 As Double = dblDeltaY / Math.Sqrt(dblDeltaX * dblDeltaX + dblDeltaY * dblDeltaY + dblDeltaZ * dblDeltaZ)
        Dim dblVectN3 As Double = dblDeltaZ / Math.Sqrt(dblDeltaX * dblDeltaX + dblDeltaY * dblDeltaY + dblDeltaZ * dblDeltaZ)
        Dim midX As Double = (X1 + X2) / 2
        Dim midY As Double = (Y1 + Y2) / 2
        Dim midZ As Double = (Z1 + Z2) / 2
        Dim dist As Double = Math.Sqrt(dblDeltaX * dblDeltaX + dblDeltaY * dblDeltaY + dblDeltaZ * dblDeltaZ)

        Dim oNewCyl As LaserScannedCylinder = oGroup.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_LaserScannedCylinder)
        oNewCyl.Name = sName
        oNewCyl.ParameterBasePoint.SetCoordinates(midX, midY, midZ)
        oNewCyl.PropertyRadius.Nominal = Radius
        oNewCyl.PropertyCylindricity.OutputToReport = False
        oNewCyl.PropertyDirection.OutputToReport = False
        oNewCyl.PropertyRadius.OutputToReport = False
        If Not dist = 0 Then
            If ManualLength = -1 Then
                oNewCyl.ParameterHeight.Value = dist
            Else
                oNewCyl.ParameterHeight.Value = ManualLength
            End If
            oNewCyl.PropertyDirection.CoordinateType.CoordType = pwiCOMGeometry.geomVector3DCoordinateType.geomv3d_IJK
            oNewCyl.PropertyDirection.SetNominals(dblVectN1, dblVectN2, dblVectN3)
        Else
            ' Unlike CreateFeatCylinder, this fallback sets no orientation vector.
            oNewCyl.ParameterHeight.Value = 20
            oNewCyl.PropertyDirection.SetNominals(0, 0, 1)
            oNewCyl.UseNominals = False
        End If
        oNewCyl.Refresh()

        Return oNewCyl
    End Function

    ''' <summary>
    ''' Adds a probed plane through P1 whose nominal normal points from P1 toward P2; P2 is used
    ''' only to form that normal.
    ''' </summary>
    Public Shared Function CreatePlaneProbed(oGroup As GeometricGroup, sName As String, X1 As Double, Y1 As Double, Z1 As Double, X2 As Double, Y2 As Double, Z2 As Double) As Plane_Probed
        Dim oNewPlane As Plane_Probed = oGroup.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Plane_Probed)
        oNewPlane.Name = sName
        oNewPlane.ParameterPoint.SetCoordinates(X1, Y1, Z1)
        Dim dblDeltaX As Double = X2 - X1
        Dim dblDeltaY As Double = Y2 - Y1
        Dim dblDeltaZ As Double = Z2 - Z1
        ' With all three deltas zero no direction can be formed, so the normal defaults to Z, the
        ' orientation to X, and UseNominals is turned off.
        If dblDeltaX = 0 And dblDeltaY = 0 And dblDeltaZ = 0 Then
            oNewPlane.PropertyNormalVector.SetNominals(0, 0, 1)
            oNewPlane.ParameterOrientation.Vector.SetCoordinates(1, 0, 0)
            oNewPlane.UseNominals = False
        Else
            Dim dblVectN1 As Double = dblDeltaX / MathTools.Norm(dblDeltaX, dblDeltaY, dblDeltaZ)
            Dim dblVectN2 As Double = dblDeltaY / MathTools.Norm(dblDeltaX, dblDeltaY, dblDeltaZ)
            Dim dblVectN3 As Double = dblDeltaZ / MathTools.Norm(dblDeltaX, dblDeltaY, dblDeltaZ)
            oNewPlane.PropertyNormalVector.SetNominals(dblVectN1, dblVectN2, dblVectN3)
        End If

        oNewPlane.PropertyNormalVector.OutputToReport = False
        oNewPlane.PropertyPlanarity.OutputToReport = False

        oNewPlane.Refresh()
        Return oNewPlane
    End Function

    ''' <summary>
    ''' Same normal rules as CreatePlaneProbed, for a laser-scanned patch, except that the
    ''' coincident-point fallback sets no orientation.
    ''' </summary>
    Public Shared Function CreatePlaneScanPatch(oGroup As GeometricGroup, sName As String, X1 As Double, Y1 As Double, Z1 As Double, X2 As Double, Y2 As Double, Z2 As Double) As Feat_LaserScannedPatch
        Dim oNewScanPatch As Feat_LaserScannedPatch = oGroup.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_LaserScannedPatch)
        oNewScanPatch.Name = sName
        oNewScanPatch.ParameterPoint.SetCoordinates(X1, Y1, Z1)
        Dim dblDeltaX As Double = X2 - X1
        Dim dblDeltaY As Double = Y2 - Y1
        Dim dblDeltaZ As Double = Z2 - Z1
        If dblDeltaX = 0 And dblDeltaY = 0 And dblDeltaZ = 0 Then
            oNewScanPatch.PropertyNormalVector.SetNominals(0, 0, 1)
            oNewScanPatch.UseNominals = False
        Else
            Dim dblVectN1 As Double = dblDeltaX / MathTools.Norm(dblDeltaX, dblDeltaY, dblDeltaZ)
            Dim dblVectN2 As Double = dblDeltaY / MathTools.Norm(dblDeltaX, dblDeltaY, dblDeltaZ)
            Dim dblVectN3 As Double = dblDeltaZ / MathTools.Norm(dblDeltaX, dblDeltaY, dblDeltaZ)
            oNewScanPatch.PropertyNormalVector.SetNominals(dblVectN1, dblVectN2, dblVectN3)
        End If

        oNewScanPatch.PropertyNormalVector.OutputToReport = False
        oNewScanPatch.PropertyPlanarity.OutputToReport = False

        oNewScanPatch.Refresh()
        Return oNewScanPatch
    End Function

    ''' <summary>
    ''' Adds a laser-scanned torus. Centre and direction are assigned from the passed objects,
    ''' whereas CreateProbedTorus sets them from their components; both radii are entered as radius
    ''' values, not diameters.
    ''' </summary>
    Public Shared Function CreateLaserScannedTorus(oGroup As GeometricGroup, sName As String, oCentrePoint As Point3D, oNormal As UnitVector3D, dblSmallRad As Double, dblBigRad As Double, dblStartAngle As Double, dblEndAngle As Double) As Feat_LaserScannedTorus
        Dim oNewTorus As Feat_LaserScannedTorus = Nothing

        oNewTorus = oGroup.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_LaserScannedTorus)
        oNewTorus.Name = sName
        oNewTorus.UseNominals = True
        oNewTorus.PropertyCentre.NominalCoord.Value = oCentrePoint
        oNewTorus.PropertyDirection.NominalCoord = oNormal
        oNewTorus.PropertyMajorRadius.RadialDimensionType = PWI_RadialDimensionType.pwi_Radius
        oNewTorus.PropertyMajorRadius.Nominal = dblBigRad
        oNewTorus.PropertyMinorRadius.RadialDimensionType = PWI_RadialDimensionType.pwi_Radius
        oNewTorus.PropertyMinorRadius.Nominal = dblSmallRad
        ' The start and end angles bound the azimuth quadrant and are passed through with no check
        ' on units or order.
        oNewTorus.ParameterQuadrantAz.StartAngle = dblStartAngle
        oNewTorus.ParameterQuadrantAz.EndAngle = dblEndAngle

        oNewTorus.Refresh()

        Return oNewTorus

    End Function

    ''' <summary>
    ''' Uses the nominal direction, not a measured one: with base (0,0,5), direction (0,0,1) and
    ''' height 10, the start is (0,0,0). This matches CreateFeatCylinder, which puts the base point
    ''' at the axis midpoint.
    ''' </summary>
    Public Shared Function GetStartPoint_Cyl(oCyl As Feat_Cylinder) As Point3D
        'Retrieve a start point of cylinder based on its centre point and axis.

        Dim oMathBox2 As New MathToolbox

        Dim oInterCentre As pwiCOMGeometry.IPoint3D = oCyl.ParameterBasePoint.Point
        Dim oInterDir As pwiCOMGeometry.IUnitVector3D = CType(oCyl.PropertyDirection.NominalCoord, pwiCOMGeometry.IUnitVector3D)

        'Retrieve a start point from cylinder
        Dim startPoint = oMathBox2.TranslatePoint(oInterCentre, oInterDir, -oCyl.ParameterHeight.Value / 2) ' cyl pivot point is at middle point of its axis

        Return startPoint

    End Function

    ''' <summary>
    ''' Mirror of GetStartPoint_Cyl using +height/2, so the same cylinder gives an end point of
    ''' (0,0,10).
    ''' </summary>
    Public Shared Function GetEndPoint_Cyl(oCyl As Feat_Cylinder) As Point3D
        Dim oMathBox2 As New MathToolbox

        Dim oInterCentre As pwiCOMGeometry.IPoint3D = oCyl.ParameterBasePoint.Point
        Dim oInterDir As pwiCOMGeometry.IUnitVector3D = CType(oCyl.PropertyDirection.NominalCoord, pwiCOMGeometry.IUnitVector3D)

        'Retrieve an end point from cylinder
        Dim endPoint = oMathBox2.TranslatePoint(oInterCentre, oInterDir, oCyl.ParameterHeight.Value / 2) ' cyl pivot point is at middle point of its axis

        Return endPoint

    End Function

    ''' <summary>
    ''' Probed counterpart of CreateLaserScannedTorus; centre and normal are written component by
    ''' component through SetNominals, and the angles bound the azimuth quadrant.
    ''' </summary>
    Public Shared Function CreateProbedTorus(oGroup As GeometricGroup, sName As String, oCentrePoint As Point3D, oNormal As UnitVector3D, dblSmallRad As Double, dblBigRad As Double, dblStartAngle As Double, dblEndAngle As Double) As Feat_Torus
        Dim oNewTorus As Feat_Torus = oGroup.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Feat_Torus)
        oNewTorus.Name = sName
        oNewTorus.UseNominals = True
        oNewTorus.PropertyCentre.SetNominals(oCentrePoint.X, oCentrePoint.Y, oCentrePoint.Z)
        oNewTorus.PropertyDirection.SetNominals(oNormal.I, oNormal.J, oNormal.K)
        oNewTorus.PropertyMajorRadius.RadialDimensionType = PWI_RadialDimensionType.pwi_Radius
        oNewTorus.PropertyMajorRadius.Nominal = dblBigRad
        oNewTorus.PropertyMinorRadius.RadialDimensionType = PWI_RadialDimensionType.pwi_Radius
        oNewTorus.PropertyMinorRadius.Nominal = dblSmallRad
        oNewTorus.ParameterQuadrantAz.StartAngle = dblStartAngle
        oNewTorus.ParameterQuadrantAz.EndAngle = dblEndAngle

        oNewTorus.Refresh()

        Return oNewTorus
    End Function


    ''' <summary>
    ''' ReferenceLine1 and ReferenceLine2 are the two lines whose intersection is the point.
    ''' </summary>
    Public Shared Function CreatePointInter2Lines3D(oGroup As GeometricGroup, sName As String, ReferenceLine1 As SylaDor.Feature, ReferenceLine2 As SylaDor.Feature, NominalX As Double, NominalY As Double, NominalZ As Double, Optional oOrigin As DatumShift = Nothing) As Point_Inter2Lines3D
        ' Links both lines and sets the nominal intersection. As CreatePointInterPlaneLine does,
        ' it optionally ties the point to the datum of oOrigin and keeps it out of the report.
        Dim oPoint2L As Point_Inter2Lines3D
        oPoint2L = oGroup.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_Point_Inter2Lines3D_)
        oPoint2L.Name = sName
        oPoint2L.ReferenceLine1.Feature = ReferenceLine1
        oPoint2L.ReferenceLine2.Feature = ReferenceLine2
        oPoint2L.PropertyPoint.SetNominals(NominalX, NominalY, NominalZ)
        If Not oOrigin Is Nothing Then
            oPoint2L.LocalCoordinateSystem = oOrigin.FeatureDatum
        End If
        oPoint2L.PropertyPoint.OutputToReport = False
        oPoint2L.Refresh()

        Return oPoint2L
    End Function

    ''' <summary>
    ''' A zero vector skips SetNominals and leaves the direction as created; any nonzero vector is
    ''' passed as given, without normalising.
    ''' </summary>
    Public Shared Function CreateLineThroughPoints(oGroup As GeometricGroup, sName As String, ReferencePoint1 As SylaDor.Feature, ReferencePoint2 As SylaDor.Feature, NominalXVector As Double, NominalYVector As Double, NominalZVector As Double) As Line_ThroughPoints
        Dim oLineP As Line_ThroughPoints
        oLineP = oGroup.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_Line_ThroughPoints_)
        oLineP.Name = sName
        oLineP.ReferencePoint1.Feature = ReferencePoint1
        oLineP.ReferencePoint2.Feature = ReferencePoint2
        If Not (NominalXVector = 0 And NominalYVector = 0 And NominalZVector = 0) Then
            oLineP.PropertyDirection.SetNominals(NominalXVector, NominalYVector, NominalZVector)
        End If
        oLineP.Refresh()
        Return oLineP
    End Function

    ''' <summary>
    ''' Same zero-vector rule as CreateLineThroughPoints, here applied to the plane's normal.
    ''' </summary>
    Public Shared Function CreatePlaneLinePoint(oGroup As GeometricGroup, sName As String, ReferenceLine As SylaDor.Feature, ReferencePoint As SylaDor.Feature, NominalXVector As Double, NominalYVector As Double, NominalZVector As Double) As Plane_LinePoint
        Dim oPlaneLP As Plane_LinePoint
        oPlaneLP = oGroup.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_Plane_LinePoint_)
        oPlaneLP.Name = sName
        oPlaneLP.ReferenceLine.Feature = ReferenceLine
        oPlaneLP.ReferencePoint.Feature = ReferencePoint
        If Not (NominalXVector = 0 And NominalYVector = 0 And NominalZVector = 0) Then
            oPlaneLP.PropertyNormalVector.SetNominals(NominalXVector, NominalYVector, NominalZVector)
        End If
        oPlaneLP.Refresh()
        Return oPlaneLP
    End Function
#End Region

End Class
