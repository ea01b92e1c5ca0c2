' Point helpers for PWIMATHBOXLib points: TranslatedPoint copies the input through CopyPoint and
' then moves the copy, so the caller's point is left unchanged.
Imports PWIMATHBOXLib

Public Class Point3dFunctions

    Function TranslatedPoint(ByVal point As Point3D,
                             ByVal along_unitvector As Vector3D,
                             ByVal distance As Double,
                             ByVal bReverse As Boolean) As Point3D

        Dim new_Point As New PWIMATHBOXLib.Point3D

        new_Point = CopyPoint(point)
        Dim rev = 1.0
        If bReverse = True Then rev = -1.0

        ' The move equals distance only for a unit vector; e.g. (1,2,3) with K=1, distance 5 and
        ' bReverse gives Z=-2.
        new_Point.X = new_Point.X + distance * along_unitvector.I * rev
        new_Point.Y = new_Point.Y + distance * along_unitvector.J * rev
        new_Point.Z = new_Point.Z + distance * along_unitvector.K * rev
        Return new_Point
    End Function

    Function CopyPoint(ByVal point As Point3D) As Point3D
        Dim new_Point As New PWIMATHBOXLib.Point3D
        new_Point = CreateObject("PWIMathBox.Point")
        new_Point.SetCoordinates(point.X, point.Y, point.Z)
        Return new_Point
    End Function

End Class
