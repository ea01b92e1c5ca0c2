' Turns a tube centreline, given as 3D points in the rows of a ListView, into bend data for each
' point: a straight feed length, a rotation between successive bend planes and a bend angle.
' CalculateYBC and CalculateYBCMeas look at each point together with the points before and after
' it and the one beyond. CalculateValues instead walks the rows once, carrying forward the
' previous point, the previous plane normal and the previous tangent. Every path takes angles in
' degrees from oMB, and removes a tangent length of radius × tan(angle/2) from each straight so
' the arc is not counted twice. Results go back into sub-items of the same list. The radius is
' held in the shared field dCombinedRad, which CalculateYBC sets from TxtRayonConstant and
' CalculateValues sets from CalculateCombinedRad; iNumberOfDigits controls how numbers are
' formatted.
Imports PWIMATHBOXLib
Imports System.Math
Imports TordaRia.MathTools
Partial Public Class frmTubing
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region



    ''' <summary>
    ''' Fills rows 1 to Count-1 of the returned array with column 0 as length, column 1 as rotation
    ''' and column 2 as bend angle. Row 0, the start point, is left at zero. Each pass n handles the
    ''' bend at point n and looks ahead to the bend at n+1. With fewer than three rows the loop does
    ''' not run, and the result is an array of zeros.
    ''' </summary>
    Function CalculateYBC(ByVal ControleList As ListView) As Double(,)
        Dim dAngleBetweenAxis As Double = 0.0


        Dim oPoint1LR As New PWIMATHBOXLib.Point3D
        Dim oPoint2LR As New PWIMATHBOXLib.Point3D
        Dim oPoint3LR As New PWIMATHBOXLib.Point3D
        Dim dPLDistL As Double = 0.0
        Dim dPLDistR As Double = 0.0
        Dim oVec1LR As New PWIMATHBOXLib.Vector3D
        Dim oVec2LR As New PWIMATHBOXLib.Vector3D
        Dim oVec3LR As New PWIMATHBOXLib.Vector3D
        Dim oUV3 As New PWIMATHBOXLib.UnitVector3D
        Dim dAngle1 As Double = 0.0
        Dim dAngleC1 As Double = 0.0
        Dim dAngle2 As Double = 0.0
        Dim dAngleC2 As Double = 0.0
        Dim dLength1 As Double = 0.0
        Dim dLength1C As Double = 0.0
        Dim dLength2 As Double = 0.0
        Dim dLength2C As Double = 0.0
        Dim oStartPoint As New PWIMATHBOXLib.Point3D
        Dim oEndPoint As New PWIMATHBOXLib.Point3D
        '------------------------
        Dim n As Integer
        Dim X1, Y1, X2, Y2, X3, Y3 As Double
        Dim Z1, Z2, Z3, X4, Y4, Z4 As Double
        Dim Alpha3Points As Double
        Dim StrAngle As String
        Dim i As Integer
        Dim dAngleBetweenPlanes As Double
        Dim tmp As Double
        Dim dAngleOfFirstPlane As Double
        Dim dAngleOfSecondPlane As Double
        '------------------------
        Dim dTempValue As Double
        Dim dTempValue2 As Double
        Dim dHalfOutsideDiameter As Double
        Dim dHalfOutsideDiameterOld As Double
        Dim dOutsideDiameter As Double
        Dim dErrorTotal As Double
        Dim dMinimalError As Double
        Dim dHalfOutsideDiameterBestResult As Double
        Dim bFirstTime As Boolean
        Dim bElement4 As Boolean
        Dim bIncreaseToBiggerDiameter As Boolean
        Dim bDecreaseToSmallerDiameter As Boolean
        Dim iShowWarning As Integer
        Dim iShowCounter As Integer
        Dim dRadiiTemp As Double
        Dim dYBC(,) As Double
        Try
            dTempValue = CDbl(TxtDiamTube.Text)
            dHalfOutsideDiameter = dTempValue / 2
        Catch ex As Exception
            dHalfOutsideDiameter = 0
        End Try
        Try
            ' The radius used for every tangent below is dCombinedRad, set here. If the text does
            ' not parse, only dTempValue2 is zeroed, so dCombinedRad keeps whatever value it
            ' already had.
            dTempValue2 = CDbl(TxtRayonConstant.Text)

            dCombinedRad = dTempValue2
        Catch ex As Exception
            dTempValue2 = 0
        End Try

        n = 0



        ' The array has Count+1 rows so that its row index matches the list row. Row Count-1
        ' receives its length and rotation on the last pass, but it is only returned, because the
        ' display step writes row n alone.
        ReDim Preserve dYBC(ControleList.Items.Count, 2)

        For n = 1 To ControleList.Items.Count - 2

            X1 = dblConvert(ControleList.Items.Item(n - 1).SubItems(1).Text)
            Y1 = dblConvert(ControleList.Items.Item(n - 1).SubItems(2).Text)
            Z1 = dblConvert(ControleList.Items.Item(n - 1).SubItems(3).Text)
            X2 = dblConvert(ControleList.Items.Item(n).SubItems(1).Text)
            Y2 = dblConvert(ControleList.Items.Item(n).SubItems(2).Text)
            Z2 = dblConvert(ControleList.Items.Item(n).SubItems(3).Text)
            X3 = dblConvert(ControleList.Items.Item(n + 1).SubItems(1).Text)
            Y3 = dblConvert(ControleList.Items.Item(n + 1).SubItems(2).Text)
            Z3 = dblConvert(ControleList.Items.Item(n + 1).SubItems(3).Text)
            Try
                ' On the last pass there is no fourth point. The exception path puts it at the
                ' origin; that pass's second bend angle, its tangent and the rotation are zeroed below.
                X4 = dblConvert(ControleList.Items.Item(n + 2).SubItems(1).Text)
                Y4 = dblConvert(ControleList.Items.Item(n + 2).SubItems(2).Text)
                Z4 = dblConvert(ControleList.Items.Item(n + 2).SubItems(3).Text)
            Catch ex As Exception
                X4 = 0
                Y4 = 0
                Z4 = 0
            End Try



            Alpha3Points = AngleFrom3Points(X1, Y1, Z1, X2, Y2, Z2, X3, Y3, Z3, 1)


            StrAngle = clsTextFun.FormatNum(Abs(180 - Alpha3Points), iNumberOfDigits, ".", 2)
            If InStr(ControleList.Items.Item(n + 1).SubItems(3).Text, ",") <> 0 Then
                StrAngle.Replace(".", ",")
            End If
            oStartPoint.SetCoordinates(X1, Y1, Z1)
            If n = 1 Then
                oPoint1LR.Value = oStartPoint
            End If

            oPoint2LR.SetCoordinates(X2, Y2, Z2)
            oPoint3LR.SetCoordinates(X3, Y3, Z3)
            dPLDistL = oMB.Distance(oStartPoint, oPoint2LR)
            dPLDistR = oMB.Distance(oPoint2LR, oPoint3LR)

            ' v1 runs into point n, v2 runs from n to n+1, and v3 runs from n+1 to n+2. On the
            ' last pass v3 runs from n+1 to the origin.
            oVec1LR.SetCoordinates(X2 - X1, Y2 - Y1, Z2 - Z1)
            oVec2LR.SetCoordinates(X3 - X2, Y3 - Y2, Z3 - Z2)
            oVec3LR.SetCoordinates(X4 - X3, Y4 - Y3, Z4 - Z3)


            ' dAngle1 is the bend at point n, and dLength1C is the straight length its arc
            ' consumes on each side. For example, radius 50 with a 90° bend gives tan 45° = 1, so
            ' the tangent is 50. dAngle2 is the bend at n+1, which is needed now so that segment
            ' n→n+1 can lose both of its tangents.
            dAngle1 = oMB.AngleVector(oVec1LR, oVec2LR)
            dAngleC1 = dAngle1 / 2
            dLength1C = dCombinedRad * Tan(dAngleC1 * PI / 180)
            dAngle2 = oMB.AngleVector(oVec2LR, oVec3LR)

            dAngleC2 = dAngle2 / 2
            dLength2C = dCombinedRad * Tan(dAngleC2 * PI / 180)
            ' On the last pass point n+1 is the tube end, so it has no bend. Zeroing here keeps
            ' the placeholder fourth point out of the final length.
            If n = ControleList.Items.Count - 2 Then
                dAngle2 = 0
                dLength2C = 0
            End If


            ' The first pass fills two lengths: the first straight minus one tangent, and segment
            ' 1→2 minus both tangents. Later passes fill only segment n→n+1. Example with radius
            ' 50, 90° bends at points 1 and 2, |P0P1| = 300 and |P1P2| = 200: row 1 gets 250 and
            ' row 2 gets 100.
            If n = 1 Then
                dLength1 = dPLDistL - dLength1C :
                dLength2 = dPLDistR - dLength2C - dLength1C
            Else
                dLength1 = dPLDistR - dLength1C - dLength2C
            End If


            Dim oPlaneL As PWIMATHBOXLib.plane 'calculated plane

            ' oPlaneL holds the bend at n (v1, v2) and oPlaneR the bend at n+1 (v2, v3). The
            ' rotation is the angle between their normals. The plane from v1 and v3 is used only
            ' to choose the sign.
            oPlaneL = CreatePlane_calculated(oVec1LR, oVec2LR, oPoint2LR)
            Dim oPlaneR As PWIMATHBOXLib.plane ' calculated plane

            oPlaneR = CreatePlane_calculated(oVec2LR, oVec3LR, oPoint3LR)
            Dim oPlane3Points As PWIMATHBOXLib.plane
            oPlane3Points = CreatePlane_calculated(oVec1LR, oVec3LR, oPoint2LR)

            Dim oUV3_YBC As New PWIMATHBOXLib.UnitVector3D
            oUV3_YBC.Value = oPlane3Points.NormalVector


            dAngleBetweenAxis = oMB.AngleVector(oPlaneL.NormalVector, oPlaneR.NormalVector)
            ' The rotation is negated when B of the v1×v3 unit normal is positive. On the last
            ' pass there is no following plane, so the rotation is set to 0.
            If oUV3_YBC.B > 0 Then dAngleBetweenAxis = dAngleBetweenAxis * -1
            If n = ControleList.Items.Count - 2 Then dAngleBetweenAxis = 0

            dAngleOfFirstPlane = oMB.DotProduct(oPlaneL.NormalVector, oPlaneR.NormalVector)
            dAngleOfSecondPlane = oMB.DotProduct(oPlaneR.NormalVector, oPlaneL.NormalVector)
            tmp = oMB.DotProduct(oPlaneR.NormalVector, oPlaneL.NormalVector)
            'end of computation

            If n = 1 Then
                ' Row 1 gets rotation 0 because no earlier plane exists. In later passes, row n+1
                ' receives its length and rotation now. Its bend angle arrives on the next pass,
                ' as that pass's dAngle1.
                dYBC(n, 0) = dLength1
                dYBC(n, 1) = 0
                dYBC(n, 2) = dAngle1

                dYBC(n + 1, 0) = dLength2
                dYBC(n + 1, 1) = dAngleBetweenAxis
                dYBC(n + 1, 2) = dAngle2
            Else
                dYBC(n + 1, 0) = dLength1
                dYBC(n + 1, 1) = dAngleBetweenAxis
                dYBC(n, 2) = dAngle1
            End If

            '-----------------------------------------------
            ControleList.Items.Item(n).SubItems(4).Text = FormatNumber(dYBC(n, 0), iNumberOfDigits, TriState.UseDefault, TriState.UseDefault)
            ' Row n is complete by this point: its length and rotation were stored on the previous
            ' pass, or on this one when n = 1.
            ControleList.Items.Item(n).SubItems(5).Text = FormatNumber(dYBC(n, 1), iNumberOfDigits, TriState.UseDefault, TriState.UseDefault)
            ControleList.Items.Item(n).SubItems(6).Text = FormatNumber(dYBC(n, 2), iNumberOfDigits, TriState.UseDefault, TriState.UseDefault)

            ' Lets the form repaint on each pass. Events handled here can run while the loop is
            ' only part-way through the list.
            Application.DoEvents()
        Next n

        Return dYBC


    End Function


    ''' <summary>
    ''' Same as CalculateYBC, but points are read from iFirstPointSubItem and results written from
    ''' iFirstToOutput. The radius comes from TxtRayonConstant, or from dBendRadius if that does
    ''' not parse.
    ''' </summary>
    Function CalculateYBCMeas(ByVal ControleList As ListView, ByVal iFirstPointSubItem As Integer, ByVal iFirstToOutput As Integer, ByVal dBendRadius As Double) As Double(,)
        Dim dAngleBetweenAxis As Double = 0.0


        Dim oPoint1LR As New PWIMATHBOXLib.Point3D
        Dim oPoint2LR As New PWIMATHBOXLib.Point3D
        Dim oPoint3LR As New PWIMATHBOXLib.Point3D
        Dim dPLDistL As Double = 0.0
        Dim dPLDistR As Double = 0.0
        Dim oVec1LR As New PWIMATHBOXLib.Vector3D
        Dim oVec2LR As New PWIMATHBOXLib.Vector3D
        Dim oVec3LR As New PWIMATHBOXLib.Vector3D
        Dim oUV3 As New PWIMATHBOXLib.UnitVector3D
        Dim dAngle1 As Double = 0.0
        Dim dAngleC1 As Double = 0.0
        Dim dAngle2 As Double = 0.0
        Dim dAngleC2 As Double = 0.0
        Dim dLength1 As Double = 0.0
        Dim dLength1C As Double = 0.0
        Dim dLength2 As Double = 0.0
        Dim dLength2C As Double = 0.0
        Dim oStartPoint As New PWIMATHBOXLib.Point3D
        Dim oEndPoint As New PWIMATHBOXLib.Point3D
        '------------------------
        Dim n As Integer
        Dim X1, Y1, X2, Y2, X3, Y3 As Double
        Dim Z1, Z2, Z3, X4, Y4, Z4 As Double
        Dim Alpha3Points As Double
        Dim StrAngle As String
        Dim i As Integer
        Dim dAngleBetweenPlanes As Double
        Dim tmp As Double
        Dim dAngleOfFirstPlane As Double
        Dim dAngleOfSecondPlane As Double
        '------------------------
        Dim dTempValue As Double
        Dim dTempValue2 As Double
        Dim dHalfOutsideDiameter As Double
        Dim dHalfOutsideDiameterOld As Double
        Dim dOutsideDiameter As Double
        Dim dErrorTotal As Double
        Dim dMinimalError As Double
        Dim dHalfOutsideDiameterBestResult As Double
        Dim bFirstTime As Boolean
        Dim bElement4 As Boolean
        Dim bIncreaseToBiggerDiameter As Boolean
        Dim bDecreaseToSmallerDiameter As Boolean
        Dim iShowWarning As Integer
        Dim iShowCounter As Integer
        Dim dRadiiTemp As Double
        Dim dYBCMeas(,) As Double
        Try
            dTempValue = CDbl(TxtDiamTube.Text)
            dHalfOutsideDiameter = dTempValue / 2
        Catch ex As Exception
            dHalfOutsideDiameter = 0
        End Try
        Try
            ' Unlike CalculateYBC, this leaves dCombinedRad untouched. The radius lives only in
            ' dTempValue2 for this call.
            dTempValue2 = CDbl(TxtRayonConstant.Text)


        Catch ex As Exception
            dTempValue2 = dBendRadius
        End Try

        n = 0



        ReDim Preserve dYBCMeas(ControleList.Items.Count, 2)

        For n = 1 To ControleList.Items.Count - 2

            X1 = dblConvert(ControleList.Items.Item(n - 1).SubItems(iFirstPointSubItem).Text)
            Y1 = dblConvert(ControleList.Items.Item(n - 1).SubItems(iFirstPointSubItem + 1).Text)
            Z1 = dblConvert(ControleList.Items.Item(n - 1).SubItems(iFirstPointSubItem + 2).Text)
            X2 = dblConvert(ControleList.Items.Item(n).SubItems(iFirstPointSubItem).Text)
            Y2 = dblConvert(ControleList.Items.Item(n).SubItems(iFirstPointSubItem + 1).Text)
            Z2 = dblConvert(ControleList.Items.Item(n).SubItems(iFirstPointSubItem + 2).Text)
            X3 = dblConvert(ControleList.Items.Item(n + 1).SubItems(iFirstPointSubItem).Text)
            Y3 = dblConvert(ControleList.Items.Item(n + 1).SubItems(iFirstPointSubItem + 1).Text)
            Z3 = dblConvert(ControleList.Items.Item(n + 1).SubItems(iFirstPointSubItem + 2).Text)
            Try
                X4 = dblConvert(ControleList.Items.Item(n + 2).SubItems(iFirstPointSubItem).Text)
                Y4 = dblConvert(ControleList.Items.Item(n + 2).SubItems(iFirstPointSubItem + 1).Text)
                Z4 = dblConvert(ControleList.Items.Item(n + 2).SubItems(iFirstPointSubItem + 2).Text)
            Catch ex As Exception
                X4 = 0
                Y4 = 0
                Z4 = 0
            End Try



            Alpha3Points = AngleFrom3Points(X1, Y1, Z1, X2, Y2, Z2, X3, Y3, Z3, 1)


            StrAngle = clsTextFun.FormatNum(Abs(180 - Alpha3Points), iNumberOfDigits, ".", 2)
            If InStr(ControleList.Items.Item(n + 1).SubItems(3).Text, ",") <> 0 Then
                StrAngle.Replace(".", ",")
            End If
            oStartPoint.SetCoordinates(X1, Y1, Z1)
            If n = 1 Then
                oPoint1LR.Value = oStartPoint
            End If

            oPoint2LR.SetCoordinates(X2, Y2, Z2)
            oPoint3LR.SetCoordinates(X3, Y3, Z3)
            dPLDistL = oMB.Distance(oStartPoint, oPoint2LR)
            dPLDistR = oMB.Distance(oPoint2LR, oPoint3LR)

            oVec1LR.SetCoordinates(X2 - X1, Y2 - Y1, Z2 - Z1)
            oVec2LR.SetCoordinates(X3 - X2, Y3 - Y2, Z3 - Z2)
            oVec3LR.SetCoordinates(X4 - X3, Y4 - Y3, Z4 - Z3)


            dAngle1 = oMB.AngleVector(oVec1LR, oVec2LR)
            dAngleC1 = dAngle1 / 2
            ' The same tangent formula as in CalculateYBC, but with the local radius in place of
            ' dCombinedRad.
            dLength1C = dTempValue2 * Tan(dAngleC1 * PI / 180)
            dAngle2 = oMB.AngleVector(oVec2LR, oVec3LR)

            dAngleC2 = dAngle2 / 2
            dLength2C = dTempValue2 * Tan(dAngleC2 * PI / 180)
            If n = ControleList.Items.Count - 2 Then
                dAngle2 = 0
                dLength2C = 0
            End If


            If n = 1 Then
                dLength1 = dPLDistL - dLength1C :
                dLength2 = dPLDistR - dLength2C - dLength1C
            Else
                dLength1 = dPLDistR - dLength1C - dLength2C
            End If


            Dim oPlaneL As PWIMATHBOXLib.plane 'calculated plane

            oPlaneL = CreatePlane_calculated(oVec1LR, oVec2LR, oPoint2LR)
            Dim oPlaneR As PWIMATHBOXLib.plane ' calculated plane

            oPlaneR = CreatePlane_calculated(oVec2LR, oVec3LR, oPoint3LR)
            Dim oPlane3Points As PWIMATHBOXLib.plane
            oPlane3Points = CreatePlane_calculated(oVec1LR, oVec3LR, oPoint2LR)

            Dim oUV3_YBC As New PWIMATHBOXLib.UnitVector3D
            oUV3_YBC.Value = oPlane3Points.NormalVector


            dAngleBetweenAxis = oMB.AngleVector(oPlaneL.NormalVector, oPlaneR.NormalVector)
            ' The sign test only applies from n = 3 onward. The rotations stored in rows 2 and 3
            ' (passes 1 and 2) always keep the sign AngleVector gives.
            If oUV3_YBC.B > 0 AndAlso n > 2 Then dAngleBetweenAxis = dAngleBetweenAxis * -1
            If n = ControleList.Items.Count - 2 Then dAngleBetweenAxis = 0

            dAngleOfFirstPlane = oMB.DotProduct(oPlaneL.NormalVector, oPlaneR.NormalVector)
            dAngleOfSecondPlane = oMB.DotProduct(oPlaneR.NormalVector, oPlaneL.NormalVector)
            tmp = oMB.DotProduct(oPlaneR.NormalVector, oPlaneL.NormalVector)
            'end of computation

            If n = 1 Then
                dYBCMeas(n, 0) = dLength1
                dYBCMeas(n, 1) = 0
                dYBCMeas(n, 2) = dAngle1

                dYBCMeas(n + 1, 0) = dLength2
                dYBCMeas(n + 1, 1) = dAngleBetweenAxis
                dYBCMeas(n + 1, 2) = dAngle2
            Else
                dYBCMeas(n + 1, 0) = dLength1
                dYBCMeas(n + 1, 1) = dAngleBetweenAxis
                dYBCMeas(n, 2) = dAngle1
            End If

            '-----------------------------------------------
            ControleList.Items.Item(n).SubItems(iFirstToOutput).Text = FormatNumber(dYBCMeas(n, 0), iNumberOfDigits, TriState.UseDefault, TriState.UseDefault)
            ControleList.Items.Item(n).SubItems(iFirstToOutput + 1).Text = FormatNumber(dYBCMeas(n, 1), iNumberOfDigits, TriState.UseDefault, TriState.UseDefault)
            ControleList.Items.Item(n).SubItems(iFirstToOutput + 2).Text = FormatNumber(dYBCMeas(n, 2), iNumberOfDigits, TriState.UseDefault, TriState.UseDefault)

            Application.DoEvents()
        Next n

        Return dYBCMeas


    End Function

    ''' <summary>
    ''' Walks rows 1 to Count-1, treating row n as the bend point. For each one it writes the length
    ''' of segment n-1→n, the rotation and the bend angle at iFirstToOutput..+2, and can also write
    ''' tangent columns. It then fills the unwrap and point-to-point length boxes. Nothing is
    ''' returned.
    ''' </summary>
    Sub CalculateValues(ByVal ControleList As ListView, ByVal iFirstPointSubItem As Integer, ByVal iFirstToOutput As Integer, ByVal bAddTangentLengths As Boolean)

        Dim n As Short = 0
        Dim oStartPoint As New PWIMATHBOXLib.Point3D
        Dim oPoint2 As New PWIMATHBOXLib.Point3D
        Dim oEndPoint As New PWIMATHBOXLib.Point3D
        Dim dPLDist As Double = 0.0
        Dim oVec1 As New PWIMATHBOXLib.Vector3D
        Dim oVec2 As New PWIMATHBOXLib.Vector3D
        Dim dAngleBetweenVectors As Double = 0.0
        Dim dAngleBetweenVectorsC As Double = 0.0
        Dim dHalfAngleBetweenVectorsC As Double = 0.0
        Dim dLengthTangent As Double = 0.0
        Dim dPrevLTangentMinusLength As Double = 0.0
        Dim dRemainingLength As Double = 0.0
        Dim CurrentSegmentDistance As Double = 0.0
        Dim oStartPointFinal As New PWIMATHBOXLib.Point3D
        Dim oEndPointFinal As New PWIMATHBOXLib.Point3D
        Dim dTotalToPrint As Double = 0.0
        Dim oPlane1 As New PWIMATHBOXLib.plane
        Dim oPlane2 As New PWIMATHBOXLib.plane
        Dim oPlane3 As New PWIMATHBOXLib.plane
        Dim dAngleBetweenPlanes As Double = 0.0

        ' A zero radius stops here, before anything in the list is changed.
        dCombinedRad = CalculateCombinedRad()

        If dCombinedRad = 0.0 Then
            MessageBox.Show("Enter tube and bend radii")
            Exit Sub
        End If

        Dim X1, X2, X3, Y1, Y2, Y3, Z1, Z2, Z3 As Double
        Dim dYBC(,) As Double
        ReDim Preserve dYBC(ControleList.Items.Count, 2)

        ' Row 0 is the start point. oPlane2 acts as the "previous plane". It is seeded with normal
        ' (0,0,1), but at n = 1 both the angle and its sign flip are guarded by n > 1, so that
        ' seed never shows up in a result.
        X1 = dblConvert(ControleList.Items.Item(n).SubItems(iFirstPointSubItem).Text)
        Y1 = dblConvert(ControleList.Items.Item(n).SubItems(iFirstPointSubItem + 1).Text)
        Z1 = dblConvert(ControleList.Items.Item(n).SubItems(iFirstPointSubItem + 2).Text)
        oStartPoint.SetCoordinates(X1, Y1, Z1)
        oStartPointFinal.Value = oStartPoint
        oPlane2.origin.SetCoordinates(X1, Y1, Z1)
        oPlane2.NormalVector.SetCoordinates(0.0#, 0.0#, 1.0#)
        For n = 1 To ControleList.Items.Count - 1
            X2 = dblConvert(ControleList.Items.Item(n).SubItems(iFirstPointSubItem).Text)
            Y2 = dblConvert(ControleList.Items.Item(n).SubItems(iFirstPointSubItem + 1).Text)
            Z2 = dblConvert(ControleList.Items.Item(n).SubItems(iFirstPointSubItem + 2).Text)
            oPoint2.SetCoordinates(X2, Y2, Z2)
            ' On the last row, X3..Z3 keep the previous pass's values, which are this row's own
            ' coordinates. For three or more rows, that makes oVec2 zero, so the branch below sets
            ' the rotation to 0.
            If n <= ControleList.Items.Count - 2 Then
                X3 = dblConvert(ControleList.Items.Item(n + 1).SubItems(iFirstPointSubItem).Text)
                Y3 = dblConvert(ControleList.Items.Item(n + 1).SubItems(iFirstPointSubItem + 1).Text)
                Z3 = dblConvert(ControleList.Items.Item(n + 1).SubItems(iFirstPointSubItem + 2).Text)
                oEndPoint.SetCoordinates(X3, Y3, Z3)
            Else

                oEndPoint.SetCoordinates(X2, Y2, Z2)
            End If
            'next value is an end point, no line is drawn so no length calculated
            dPLDist = oMB.Distance(oStartPoint, oPoint2)
            oMB.Distance(oPoint2, oEndPoint)

            oVec1.SetCoordinates(X2 - X1, Y2 - Y1, Z2 - Z1)
            oVec2.SetCoordinates(X3 - X2, Y3 - Y2, Z3 - Z2)

            ' In VB, And binds tighter than Or, so this test is "v1 is zero, or v2 is zero". A
            ' repeated point or the last row skips the plane work, and oStartPoint and oPlane2 are
            ' not advanced.
            If oVec1.I = 0 And oVec1.J = 0 And oVec1.K = 0 Or oVec2.I = 0 And oVec2.J = 0 And oVec2.K = 0 Then
                dAngleBetweenPlanes = 0
            Else

                Dim oVector As Vector3D

                ' The normal is v1×v2 and is not normalized; only its direction and its K
                ' component are used.
                oVector = oMB.CrossProduct(oVec1, oVec2)


                oPlane1.origin.SetCoordinates(X2, Y2, Z2)
                oPlane1.NormalVector.Value = oVector
                '-------------
                If n > 1 Then
                    dAngleBetweenPlanes = oMB.AngleVector(oPlane2.NormalVector, oPlane1.NormalVector)
                End If

                ' The rotation is negated when the previous and current normals have K on the same
                ' side of zero, with zero counted as positive. Previous K 0.5 and current K 0.2
                ' give a negative rotation; 0.5 and -0.2 keep it positive.
                If (oPlane2.NormalVector.K < 0 And oPlane1.NormalVector.K < 0) Or (oPlane2.NormalVector.K >= 0 And oPlane1.NormalVector.K >= 0) Then
                    If n > 1 Then dAngleBetweenPlanes = dAngleBetweenPlanes * -1
                End If

                ' oStartPoint moves only here. After a skipped row, the next dPLDist is measured
                ' from the last point where both vectors were non-zero.
                oStartPoint.SetCoordinates(X2, Y2, Z2)
                oPlane2.origin.SetCoordinates(X2, Y2, Z2)
                ' If this assignment throws, the exception is swallowed and oPlane2 keeps its
                ' earlier normal.
                Try
                    oPlane2.NormalVector.Value = oVector
                Catch ex As Exception

                End Try

            End If


            ' This is the bend at point n. An angle of exactly 180° is given tangent 0, because
            ' tan 90° has no finite value.
            dAngleBetweenVectors = oMB.AngleVector(oVec1, oVec2)
            dHalfAngleBetweenVectorsC = dAngleBetweenVectors / 2
            If (dAngleBetweenVectors = 180) Then
                dLengthTangent = 0.0
            Else
                dLengthTangent = dCombinedRad * Tan(dHalfAngleBetweenVectorsC * PI / 180)
            End If


            'If margin of the bend point come in start of line part ( left )
            dRemainingLength = dPLDist - dLengthTangent - dPrevLTangentMinusLength

            'write angle to array length to appropriate position

            If n <= ControleList.Items.Count - 2 And bAddTangentLengths = True Then
                ' Columns +7 and +8, counted from the first point column, take this bend's tangent
                ' and the previous bend's tangent. The last row has no bend, so it is skipped.
                ControleList.Items.Item(n).SubItems(iFirstPointSubItem + 7).Text = FormatNumber(dLengthTangent, iNumberOfDigits, TriState.UseDefault, TriState.UseDefault)
                ControleList.Items.Item(n).SubItems(iFirstPointSubItem + 8).Text = FormatNumber(dPrevLTangentMinusLength, iNumberOfDigits, TriState.UseDefault, TriState.UseDefault)
            End If
            ' The tangent is carried forward so the next segment subtracts it at its start.
            ' Example: a 200-long segment with tangent 30 at its start bend and 50 at its end bend
            ' leaves 200 - 50 - 30 = 120.
            dPrevLTangentMinusLength = dLengthTangent


            ' This array is local and serves only as the source for the formatted cells below.
            dYBC(n, 0) = dRemainingLength
            dYBC(n, 1) = dAngleBetweenPlanes
            dYBC(n, 2) = dAngleBetweenVectors

            ControleList.Items.Item(n).SubItems(iFirstToOutput).Text = FormatNumber(dYBC(n, 0), iNumberOfDigits, TriState.UseDefault, TriState.UseDefault)
            ControleList.Items.Item(n).SubItems(iFirstToOutput + 1).Text = FormatNumber(dYBC(n, 1), iNumberOfDigits, TriState.UseDefault, TriState.UseDefault)
            ControleList.Items.Item(n).SubItems(iFirstToOutput + 2).Text = FormatNumber(dYBC(n, 2), iNumberOfDigits, TriState.UseDefault, TriState.UseDefault)


            ' The X/Y/Z point advances on every pass, unlike oStartPoint, so oVec1 always comes
            ' from the row just before.
            X1 = X2
            Y1 = Y2
            Z1 = Z2

            Application.DoEvents()

        Next
        'calculate total bend-to-bend lenght
        oEndPointFinal.Value = oEndPoint

        ' This is the straight-line distance from row 0 to the last row, not the length measured
        ' along the tube.
        dTotalToPrint = oMB.Distance(oStartPointFinal, oEndPointFinal)
        Application.DoEvents()
        'Measured values calculated add unwrap length to all values.
        Try
            ' When iFirstPointSubItem is 1, the design boxes are filled; any other value fills the
            ' _M boxes. The third argument passed to CalculateUnWrapTubeLength is 6 or 12 to
            ' match.
            If iFirstPointSubItem = 1 Then
                TxtUnwrapLength.Text = fm(CalculateUnWrapTubeLength(ControleList, iFirstPointSubItem, 6))
                TxtPtoPLength.Text = fm(dTotalToPrint)
            Else
                TxtUnwrapLength_M.Text = fm(CalculateUnWrapTubeLength(ControleList, iFirstPointSubItem, 12))
                TxtPtoPLength_M.Text = fm(dTotalToPrint)
            End If


        Catch ex As Exception
            TxtUnwrapLength.Text = Lang_Msg_Error2
        End Try


    End Sub


    ''' <summary>
    ''' The sum of component products. For example, (1,2,3)·(4,5,6) = 4 + 10 + 18 = 32.
    ''' </summary>
    Private Function Dot(ByVal oV1 As PWIMATHBOXLib.Vector3D, ByVal oV2 As PWIMATHBOXLib.Vector3D) As Double
        Return oV1.I * oV2.I + oV1.J * oV2.J + oV1.K * oV2.K
    End Function

    ''' <summary>
    ''' The Euclidean length. For example, (3,4,0) gives 5.
    ''' </summary>
    Private Function Mag(ByVal oV As PWIMATHBOXLib.Vector3D) As Double
        Return Sqrt(oV.I * oV.I + oV.J * oV.J + oV.K * oV.K)
    End Function

    ''' <summary>
    ''' The angle in degrees, from 0 to 180 because that is Acos's range. For example, (1,0,0) and
    ''' (0,1,0) give Acos(0) = 90. A zero-length vector makes the denominator 0 and the result NaN.
    ''' </summary>
    Private Function VectorAngle(ByVal oV1 As PWIMATHBOXLib.Vector3D, ByVal oV2 As PWIMATHBOXLib.Vector3D) As Double

        Return Acos(Dot(oV1, oV2) / (Mag(oV1) * Mag(oV2))) * (180 / PI)
    End Function
    ''' <summary>
    ''' Normalizes both vectors, then uses their cross product as the normal and oOrigin as the
    ''' origin. The normal's length is sin of the angle between the vectors, so parallel inputs give
    ''' a zero normal, and a zero-length input makes its components NaN. Swapping the two vectors
    ''' flips the normal, which the sign tests above rely on. With no As clause, the function
    ''' returns Object.
    ''' </summary>
    Private Function CreatePlane_calculated(ByVal oVec1 As Vector3D, ByVal oVec2 As Vector3D, ByVal oOrigin As PWIMATHBOXLib.Point3D)
        'true three points
        Dim oUVec1 As New PWIMATHBOXLib.UnitVector3D
        Dim oUVec2 As New PWIMATHBOXLib.UnitVector3D
        oUVec1.SetCoordinates(oVec1.I / oVec1.Magnitude(), oVec1.J / oVec1.Magnitude(), oVec1.K / oVec1.Magnitude())
        oUVec2.SetCoordinates(oVec2.I / oVec2.Magnitude(), oVec2.J / oVec2.Magnitude(), oVec2.K / oVec2.Magnitude())
        Dim oPlane As New PWIMATHBOXLib.plane
        oPlane.origin.Value = oOrigin
        oPlane.NormalVector.Value = oMB.CrossProduct(oUVec1, oUVec2)
        CreatePlane_calculated = oPlane
    End Function
    ''' <summary>
    ''' Returns 0 for any input; none of its three vectors is read.
    ''' </summary>
    Private Function CalculateAngleTwoPlanes(ByVal oVec1 As PWIMATHBOXLib.Vector3D, ByVal oVec2 As PWIMATHBOXLib.Vector3D, ByVal oVec3 As PWIMATHBOXLib.Vector3D) As Double
        'three points make two planes


        Return 0
    End Function

End Class 'frmTubing
