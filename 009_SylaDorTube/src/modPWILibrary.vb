' Computes the start and end angles of an arc around a centre point from its two end points. The
' start and end points are turned into unit vectors from the centre, and their cross product gives
' the arc's axis. GetOrthogonalDirections builds a reference X direction perpendicular to that
' axis, and the angles are measured from it. The MathToolbox in g_toolbox is shared by every call
' and does all the cross products, dot products and vector angles.
Imports PWIMATHBOXLib

Module modPWILibrary
    Private g_toolbox As New PWIMATHBOXLib.MathToolbox
    Public Structure structAngles
        Dim StartAngle As Double
        Dim EndAngle As Double
    End Structure
    Public Structure structVector
        Dim Vector1 As PWIMATHBOXLib.Vector3D
        Dim Vector2 As PWIMATHBOXLib.Vector3D
    End Structure

    '实现PointOperation.VectorFromPoints函数功能
    Private Function VectorFromPoints(ByVal p_From As PWIMATHBOXLib.Point3D, ByVal p_To As PWIMATHBOXLib.Point3D) As PWIMATHBOXLib.Vector3D
        Dim FunctionReturnValue As PWIMATHBOXLib.Vector3D
        Dim F As PWIMATHBOXLib.Vector3D
        F = New PWIMATHBOXLib.Vector3D
        F.I = p_To.X - p_From.X
        F.J = p_To.Y - p_From.Y
        F.K = p_To.Z - p_From.Z
        FunctionReturnValue = F
        VectorFromPoints = FunctionReturnValue
    End Function


    '实现PointOperation.GetOrthogonalDirections函数功能
    Private Function GetOrthogonalDirections(ByVal vZ As PWIMATHBOXLib.Vector3D, ByRef vX As PWIMATHBOXLib.Vector3D, ByVal vY As PWIMATHBOXLib.Vector3D) As structVector
        Dim tmpV As structVector

        ' The dominant component of vZ picks a seed X that is not parallel to vZ and keeps the
        ' division away from a zero denominator; the seed need not be perpendicular.
        If (Math.Abs(vZ.K) >= Math.Abs(vZ.I)) And (Math.Abs(vZ.K) >= Math.Abs(vZ.J)) Then
            vX.I = 1.0#
            vX.J = 0.0#
            vX.K = vZ.J / vZ.K
        ElseIf (Math.Abs(vZ.J) >= Math.Abs(vZ.I)) And (Math.Abs(vZ.J) >= Math.Abs(vZ.K)) Then
            vX.I = 0.0#
            vX.J = vZ.I / vZ.J
            vX.K = 1.0#
        ElseIf (vZ.I <> 0) Then
            vX.I = vZ.K / vZ.I
            vX.J = 1.0#
            vX.K = 0.0#
        End If

        '单位化
        vX.Unify()

        ' cross product to get vector perpendicular to both
        vY = g_toolbox.CrossProduct(vZ, vX)
        '单位化
        vY.Unify()
        ' X = cross product of these two : X = Y x Z
        vX = g_toolbox.CrossProduct(vY, vZ)

        ' The seed is replaced: Y = Z × X and then X = Y × Z give a perpendicular frame, and X is
        ' unit length because vZ and vY are. For example, Z (0,0,1) gives X (1,0,0) and Y (0,1,0).
        ' Callers read X through the ByRef vX; Y comes back only in this structure.
        tmpV = New structVector
        tmpV.Vector1 = vX
        tmpV.Vector2 = vY
        Return tmpV
    End Function


    Public Function GetTorusAngles(ByVal CenterPoint As PWIMATHBOXLib.Point3D, ByVal StartPoint As PWIMATHBOXLib.Point3D, ByVal EndPoint As PWIMATHBOXLib.Point3D) As structAngles
        Dim StAngle As Double
        Dim EnAngle As Double

        Dim xStartNormalized As PWIMATHBOXLib.Vector3D
        Dim xEndNormalized As PWIMATHBOXLib.Vector3D

        xStartNormalized = VectorFromPoints(CenterPoint, StartPoint)
        xEndNormalized = VectorFromPoints(CenterPoint, EndPoint)
        xStartNormalized.Unify()
        xEndNormalized.Unify()

        ' Direction of the axis
        Dim axisVector As PWIMATHBOXLib.Vector3D
        ' If the start and end directions are parallel, this cross product is zero, so the axis
        ' and the frame built from it have no defined direction.
        axisVector = g_toolbox.CrossProduct(xStartNormalized, xEndNormalized)
        axisVector.Unify()

        Dim vX As New PWIMATHBOXLib.Vector3D
        Dim vY As New PWIMATHBOXLib.Vector3D
        Dim tmpV As structVector

        tmpV = GetOrthogonalDirections(axisVector, vX, vY)

        ' The angle from vX to the start is made signed by the sign of (vX × start)·axis, then
        ' negated; the end lies the start-to-end angle below it.
        StAngle = g_toolbox.AngleVector(vX, xStartNormalized)
        Dim angle As Double
        angle = g_toolbox.DotProduct(g_toolbox.CrossProduct(vX, xStartNormalized), axisVector)
        If angle < 0 Then
            StAngle = (-1) * StAngle
        End If
        StAngle = (-1) * StAngle
        EnAngle = StAngle - g_toolbox.AngleVector(xStartNormalized, xEndNormalized)
        ' The values are treated as degrees. For example, a start of -30 and a 90 sweep give -30
        ' and -120, which shift to 330 and 240 and are then swapped to 240 and 330.
        If StAngle < 0 Then
            StAngle += 360.0#
            EnAngle += 360.0#
        End If
        ' Make sure the start angle is smaller than the end angle
        If (StAngle > EnAngle) Then
            Dim dummy As Double

            dummy = EnAngle
            EnAngle = StAngle
            StAngle = dummy
        End If

        '返回起始和终止角度
        GetTorusAngles.StartAngle = StAngle
        GetTorusAngles.EndAngle = EnAngle
    End Function


End Module
