' Three-component vector arithmetic on 1-based Double arrays (index 0 unused), a
' workplane-to-world transform, angle helpers, and wrappers that build vectors through the
' PWIMATHBOXLib geometry library. The array routines write into a caller-supplied output array
' instead of returning a new one, so every array must hold indices 1 to 3, or 1 to 12 for a
' workplane. Arcsine, arccosine and the two-argument arctangent are all built from Atan.
Imports System.Math

Public Class VectorFunctions
    ''' <summary>
    ''' Tolerance ASIN uses to treat an input within 1e-8 of ±1 as exactly ±1.
    ''' </summary>
    Public Const EPS As Double = 0.00000001
    Public Const VEC_PI As Double = 3.14159265358979
    ''' <summary>
    ''' RAD2DEG is 180/π and DEG2RAD is π/180.
    ''' </summary>
    Public Const RAD2DEG As Double = 57.29577951308238
    Public Const DEG2RAD As Double = 0.017453292519943278

    Function VectorMagnitude(ByVal InputVector() As Double) As Double
        VectorMagnitude = Sqrt(InputVector(1) * InputVector(1) + InputVector(2) * InputVector(2) + InputVector(3) * InputVector(3))
    End Function
    Sub CreateVector(ByVal VectorVariable() As Double, ByVal i As Double, ByVal J As Double, ByVal k As Double)
        VectorVariable(1) = i
        VectorVariable(2) = J
        VectorVariable(3) = k
    End Sub
    Sub UnitV(ByRef InputV() As Double, ByRef OutputV() As Double)
        Dim Mag As Double
        Mag = Sqrt(InputV(1) * InputV(1) + InputV(2) * InputV(2) + InputV(3) * InputV(3))
        OutputV(1) = InputV(1) / Mag
        OutputV(2) = InputV(2) / Mag
        OutputV(3) = InputV(3) / Mag
    End Sub
    Function DotProd(ByRef V1() As Double, ByRef V2() As Double) As Double
        DotProd = V1(1) * V2(1) + V1(2) * V2(2) + V1(3) * V2(3)
    End Function
    ''' <summary>
    ''' Writes V1 × V2 into OutputV. Swapping the arguments negates the result; for example,
    ''' (1,0,0)×(0,1,0) gives (0,0,1).
    ''' </summary>
    Function CrossProd(ByRef V1() As Double, ByRef V2() As Double, ByRef OutputV() As Double) As Double
        Dim F As Double
        Dim G As Double
        Dim H As Double
        Dim A As Double
        Dim B As Double
        Dim C As Double
        F = V1(1)
        G = V1(2)
        H = V1(3)
        A = V2(1)
        B = V2(2)
        C = V2(3)
        Dim FBGC As Double
        Dim HAFC As Double
        Dim GAFB As Double
        FBGC = G * C - B * H
        HAFC = H * A - C * F
        GAFB = F * B - A * G
        OutputV(1) = FBGC
        OutputV(2) = HAFC
        OutputV(3) = GAFB
    End Function
    Sub ScaleV(ByRef InputV() As Double, ByVal Scaling As Double, ByRef OutputV() As Double)
        OutputV(1) = Scaling * InputV(1)
        OutputV(2) = Scaling * InputV(2)
        OutputV(3) = Scaling * InputV(3)
    End Sub
    Sub SubV(ByRef V1() As Double, ByRef V2() As Double, ByRef OutputV() As Double)
        OutputV(1) = V1(1) - V2(1)
        OutputV(2) = V1(2) - V2(2)
        OutputV(3) = V1(3) - V2(3)
    End Sub
    Sub AddV(ByRef V1() As Double, ByRef V2() As Double, ByRef OutputV() As Double)
        OutputV(1) = V1(1) + V2(1)
        OutputV(2) = V1(2) + V2(2)
        OutputV(3) = V1(3) + V2(3)
    End Sub
    ''' <summary>
    ''' Workplane layout in wkpl: elements 1-3 are the origin, and 4-6, 7-9 and 10-12 are the three
    ''' axes. The input's components weight those axes, so with origin (1,2,3), identity axes and
    ''' frompt (1,0,0) the result is (2,2,3) as a point, or (1,0,0) as a direction.
    ''' </summary>
    Sub wp2wld(ByRef wkpl() As Double, ByRef frompt() As Double, ByRef topt() As Double, ByVal point As Boolean)
        On Error GoTo L0

        Dim A As Double
        Dim B As Double
        Dim C As Double

        A = frompt(1)
        B = frompt(2)
        C = frompt(3)

        topt(1) = A * wkpl(4) + B * wkpl(7) + C * wkpl(10)
        topt(2) = A * wkpl(5) + B * wkpl(8) + C * wkpl(11)
        topt(3) = A * wkpl(6) + B * wkpl(9) + C * wkpl(12)

        ' Only points are shifted by the origin; directions are rotated only.
        If point = True Then
            topt(1) = topt(1) + wkpl(1)
            topt(2) = topt(2) + wkpl(2)
            topt(3) = topt(3) + wkpl(3)
        End If

        Exit Sub
' Any error, such as an array too short, yields (0,0,0) rather than propagating.
L0:
        On Error Resume Next
        topt(1) = 0.0#
        topt(2) = 0.0#
        topt(3) = 0.0#

    End Sub
    Function Rad2Degree(ByVal dRadians As Double) As Double
        Rad2Degree = 180.0# * dRadians / VEC_PI
    End Function
    Function ArcCos(ByVal douAngle As Double) As Double
        ' Uses the identity arccos(x) = π/2 − atan(x/√(1−x²)). For example, 0 gives π/2 and 0.5
        ' gives π/3.
        ArcCos = -Atan(douAngle / Sqrt(1 - (douAngle * douAngle))) + 1.570796326794895
    End Function
    Function Cos(ByVal dAngle As Double) As Double
        ' Qualified with Math because an unqualified Cos here would resolve to this member and
        ' call itself.
        Cos = Math.Cos(dAngle)
    End Function
    Function VecAtAngle(ByVal oDirection As pwiCOMGeometry.IUnitVector3D, ByVal dCosine As Double) As pwiCOMGeometry.IVector3D
        Dim Vector As New PWIMATHBOXLib.Vector3D
        ' Each component of the direction is multiplied by dCosine.
        Vector.SetCoordinates(oDirection.I * dCosine, oDirection.J * dCosine, oDirection.K * dCosine)
        VecAtAngle = Vector
    End Function
    Function UnitVecAtAngle(ByVal oDirection As pwiCOMGeometry.IUnitVector3D, ByVal dCosine As Double) As pwiCOMGeometry.IUnitVector3D
        Dim Vector As New PWIMATHBOXLib.UnitVector3D
        Vector.SetCoordinates(oDirection.I * dCosine, oDirection.J * dCosine, oDirection.K * dCosine)
        UnitVecAtAngle = Vector
    End Function
    Function UnitDirectionThrough2Points(ByVal oPoint1 As PWIMATHBOXLib.Point3D, ByVal opoint2 As PWIMATHBOXLib.Point3D) As PWIMATHBOXLib.UnitVector3D
        Dim Vector As New PWIMATHBOXLib.Vector3D
        ' Points from opoint2 toward oPoint1, because the second point is subtracted.
        Vector.SetCoordinates(oPoint1.X - opoint2.X, oPoint1.Y - opoint2.Y, oPoint1.Z - opoint2.Z)
        Dim unitV As New PWIMATHBOXLib.UnitVector3D
        Vector.Unify()
        unitV.SetCoordinates(Vector.I, Vector.J, Vector.K)
        UnitDirectionThrough2Points = unitV
    End Function

    Function DirectionThrough2Points(ByVal oPoint1 As PWIMATHBOXLib.Point3D, ByVal opoint2 As PWIMATHBOXLib.Point3D) As PWIMATHBOXLib.Vector3D
        Dim Vector As New PWIMATHBOXLib.Vector3D
        Vector.SetCoordinates(oPoint1.X - opoint2.X, oPoint1.Y - opoint2.Y, oPoint1.Z - opoint2.Z)
        DirectionThrough2Points = Vector
    End Function
    Function ASIN(ByVal RadAngle As Double) As Double
        Dim dAngle As Double
        dAngle = RadAngle
        ' Near ±1 the square root below would reach zero, so ±π/2 is returned directly. Otherwise,
        ' for example, 0.5 gives atan(0.5/√0.75) = π/6.
        If (Math.Abs(Math.Abs(dAngle) - 1.0) < EPS) Then
            ASIN = 1.570796326794895 * Math.Sign(dAngle)
        Else
            ASIN = Atan((dAngle) / Sqrt((-dAngle * dAngle + 1)))
        End If
    End Function
    Function ATAN2(ByVal Y As Double, ByVal X As Double) As Double
        Dim tmp As Double
        tmp = Atan(Y / X)

        ' Atan only covers −π/2 to π/2, so left-half-plane results are shifted by ±π. For example,
        ' Y=1, X=−1 gives −π/4 + π = 3π/4.
        If X < 0.0 Then
            If Y >= 0.0 Then tmp = VEC_PI + tmp Else tmp = (-VEC_PI) + tmp
        End If

        Return tmp
    End Function
End Class
