''' <summary>
''' Euler angles of a transform, in degrees: the rotation is Rz(C) Ry(B) Rx(A), A about X first.
''' </summary>
Public Class GetAngles

    Public Sub AngleFromTransform(ByVal oTR As PWIMATHBOXLib.Transform, ByRef A As Double, ByRef B As Double, ByRef C As Double)
        A = oTR.EX * 180 / Math.PI
        B = oTR.EY * 180 / Math.PI
        C = oTR.EZ * 180 / Math.PI
    End Sub

End Class
