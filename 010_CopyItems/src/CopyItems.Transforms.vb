Imports SylaDor
Imports PWIMATHBOXLib

Partial Public Class CopyItems

        ' ================ SECTION: MOVE A COPY BY THE CURRENT TRANSFORM ================

        ''' <summary>
        ''' The transform of one copy: a translation by oPt, or a turn of dblAngle degrees about the
        ''' axis chosen in Combo1 through the point typed in the "About" fields.
        ''' </summary>
        Private Function BuildTransform(ByVal oPt As PWIMATHBOXLib.Point3D, ByVal dblAngle As Double, ByVal oSeItem As SequenceItem, ByVal bForPPath As Boolean) As PWIMATHBOXLib.Transform
            Select Case Combo3.Text
                Case "Rotation"
                    Dim oCentre As New PWIMATHBOXLib.Point3D
                    Call oCentre.SetCoordinates(Val(Text1_0.Text), Val(Text1_1.Text), Val(Text1_2.Text))
                    Return CreateRotation(oSeItem, dblAngle, bForPPath, oCentre)
                Case Else
                    Return CreateTranslation(oPt)
            End Select
        End Function

        ''' <summary>
        ''' Moves the copy oItem by the field mat: its probe path (a moved copy of oPP is attached to
        ''' it) and, for multiaxis configuration and orientation point items, its orientation point.
        ''' </summary>
        Private Sub CopyAnEntityWithAProbePath(ByRef oItem As SequenceItem, ByVal oPP As PROBEPATHLIB.ProbePath, ByVal oPt As PWIMATHBOXLib.Point3D, ByVal oVector As PWIMATHBOXLib.Vector3D, ByVal dblAngle As Double)
            Dim oMovedPP As PROBEPATHLIB.ProbePath
            If Combo3.Text = "Rotation" Then
                oMovedPP = RotateProbepath(oItem, oPP, dblAngle)
            ElseIf oPP Is Nothing AndAlso oItem.ItemType <> PWI_EntityItemType.pwi_ent_MultiaxisConfiguration_ Then
                Exit Sub
            Else
                oMovedPP = TranslateProbePath(oItem, oPP, oPt.X, oPt.Y, oPt.Z)
            End If
            If Not oMovedPP Is Nothing Then oItem.CopyAndAttachProbePath(oMovedPP)
            oItem.NotifyContentsChange()
            oItem.RefreshCNCProbePath()
            oItem.Refresh()
        End Sub

        ''' <summary>
        ''' Moves the orientation point of the item (its Point parameter) and turns its orientation
        ''' (its Orientation parameter) by oMat.
        ''' </summary>
        Private Sub TransformOrientPoint(ByVal oSeqItem As SequenceItem, ByVal oMat As PWIMATHBOXLib.Transform)
            oOrientationPoint = oSeqItem
            Call oMat.TransformFrom(oOrientationPoint.ParameterPoint.Point)
            Call oMat.TransformFrom(oOrientationPoint.ParameterOrientation.Vector)
            oOrientationPoint.NotifyContentsChange()
            oOrientationPoint.Refresh()
        End Sub

End Class
