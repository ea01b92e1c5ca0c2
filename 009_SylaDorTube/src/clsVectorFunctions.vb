' Shared geometry helpers built on the MathToolbox point and vector types. VectorThroughTwoPoints
' is the common first step. The fillet, torus-angle and three-point angle functions use it to turn
' point pairs into vectors before handing them to MathToolbox. AnglesForTorus also calls
' CreatePlane. CreatePlane calls Unify on the vectors it receives, and the caller sees the same
' objects, because ByVal still passes the object reference.
Imports PWIMATHBOXLib
Imports pwiCOMGeometry

Public Class clsVectorFunctions

#Region "Points from fillets intersections"

    Shared Function FilletPoint(ByVal oPWIPoint11 As Point3D, ByVal oPWIPoint12 As Point3D, ByVal oPWIPoint21 As Point3D, ByVal oPWIPoint22 As Point3D, ByVal oDir1 As UnitVector3D, ByVal oDir2 As UnitVector3D, ByVal dblRad As Double) As [Point3D]
        Dim oPWIPoint_Fillet As [Point3D] = New [Point3D]
        Dim pwiMathtoolBox As MathToolbox = New MathToolbox

        Dim oPWiApp1 As IPoint3D
        ' Each line is shifted by dblRad along its own direction. Both endpoints of the first line
        ' move along oDir1, and both endpoints of the second along oDir2.
        oPWiApp1 = pwiMathtoolBox.TranslatePoint(oPWIPoint11, oDir1, dblRad)

        ' Reassigning a ByVal parameter replaces only the local variable, so the caller's point is
        ' untouched.
        oPWIPoint11 = pwiMathtoolBox.TranslatePoint(oPWIPoint12, oDir1, dblRad)

        Dim oPWiApp2 As IPoint3D

        oPWiApp2 = pwiMathtoolBox.TranslatePoint(oPWIPoint21, oDir2, dblRad)

        oPWIPoint21 = pwiMathtoolBox.TranslatePoint(oPWIPoint22, oDir2, dblRad)

        Dim oVectorIn1 As Vector3D = VectorThroughTwoPoints(oPWiApp1, oPWIPoint11)
        Dim oVectorIn2 As Vector3D = VectorThroughTwoPoints(oPWiApp2, oPWIPoint21)
        ' ProjectPointOnLine receives the offset start of the first line, plus the second offset
        ' line's start and direction. Its result is the returned point.
        Dim oPWIPoint As IPoint3D = pwiMathtoolBox.ProjectPointOnLine(oPWiApp1, oPWiApp2, oVectorIn2)
        Return oPWIPoint
    End Function

    Private Function GetUnitVector(ByVal oVector As Vector3D) As UnitVector3D
        Dim returnVector As UnitVector3D = New UnitVector3D
        oVector.Unify()
        returnVector.SetCoordinates(oVector.I, oVector.J, oVector.K)
        Return returnVector
    End Function

#End Region

#Region "Planes creation"

    ''' <summary>
    ''' Both vectors are unified before the cross product. Parallel vectors give a zero-length
    ''' normal.
    ''' </summary>
    Shared Function CreatePlane(ByVal oOrigin As Point3D, ByVal oVec1 As Vector3D, ByVal oVec2 As Vector3D) As plane
        Dim thePlane As plane = New plane

        Dim passUnitVector1 As UnitVector3D = New UnitVector3D
        Dim passUnitVector2 As UnitVector3D

        passUnitVector1 = New UnitVector3D()
        oVec1.Unify()
        passUnitVector1.SetCoordinates(oVec1.I, oVec1.J, oVec1.K)
        Dim Normal As Object

        passUnitVector2 = New UnitVector3D()
        oVec2.Unify()
        passUnitVector2.SetCoordinates(oVec2.I, oVec2.J, oVec2.K)
        Normal = New MathToolbox().CrossProduct(passUnitVector1, passUnitVector2)

        thePlane.origin.SetCoordinates(oOrigin.X, oOrigin.Y, oOrigin.Z)
        thePlane.NormalVector.Value = Normal
        Return thePlane
    End Function

#End Region

#Region "Angles functions"

    Shared Function AngleToX(ByVal oVec As Vector3D) As Double
        Dim oMath As New MathToolbox
        Dim oVecX As New Vector3D
        oVecX.SetCoordinates(1, 0, 0)
        ' Angle between the +X axis and oVec, in whatever unit AngleVector returns.
        Return oMath.AngleVector(oVecX, oVec)
    End Function

    Shared Function VectorThroughTwoPoints(ByVal oPoint1 As [Point3D], ByVal oPoint2 As [Point3D]) As Vector3D
        Dim retVec As Vector3D = New Vector3D()
        ' Points from oPoint1 to oPoint2. For example, (1,2,3) to (4,6,3) gives (3,4,0).
        retVec.SetCoordinates(oPoint2.X - oPoint1.X, oPoint2.Y - oPoint1.Y, oPoint2.Z - oPoint1.Z)

        Return retVec
    End Function

    Shared Function AnglesForTorus(ByVal oCentrePoint As [Point3D], ByVal oPoint1 As [Point3D], ByVal oPoint2 As [Point3D]) As Double()
        Dim angs(1) As Double
        Dim oMath As New MathToolbox
        Dim v1 As Vector3D = VectorThroughTwoPoints(oCentrePoint, oPoint1)
        Dim v2 As Vector3D = VectorThroughTwoPoints(oCentrePoint, oPoint2)
        ' The angles below are measured against +X and do not depend on vector length. Any scaling
        ' CreatePlane applies to v1 and v2 therefore leaves them unchanged.
        Dim oPlane As plane = CreatePlane(oCentrePoint, v1, v2)
        Dim oVecx As New Vector3D
        oVecx.SetCoordinates(1, 0, 0)
        ' angs(0) belongs to oPoint1 and angs(1) to oPoint2.
        angs(0) = oMath.AngleVector(oVecx, v1)
        angs(1) = oMath.AngleVector(oVecx, v2)
        Return angs
    End Function

    Shared Function AngleFromThreepoints(ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Z2 As Double, ByVal X3 As Double, ByVal Y3 As Double, ByVal Z3 As Double) As Double
        Dim d As MathToolbox = New MathToolbox()

        Dim oPoint1 As Point3D = New Point3D()
        oPoint1.SetCoordinates(X1, Y1, Z1)
        Dim oPoint2 As Point3D = New Point3D()
        oPoint2.SetCoordinates(X2, Y2, Z2)
        Dim oPoint3 As Point3D = New Point3D()
        oPoint3.SetCoordinates(X3, Y3, Z3)
        ' v1 runs P1→P2 and v2 runs P2→P3, so the result is the turning angle between consecutive
        ' segments, not the angle at P2. For (0,0,0), (1,0,0), (2,0,0), both vectors point along
        ' +X and the result is 0.
        Dim v1 As Vector3D = VectorThroughTwoPoints(oPoint1, oPoint2)
        Dim v2 As Vector3D = VectorThroughTwoPoints(oPoint2, oPoint3)
        Return d.AngleVector(v1, v2)
    End Function

#End Region

End Class
