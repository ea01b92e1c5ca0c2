' Builds a tube-measurement skeleton in the host measuring application from three counts typed
' into the form: straights, circles and slots. The caller must set PWI1 before the form loads,
' because Load reads the active document's units to preselect the inch or millimetre option.
' cmdBuild writes the chosen units back, creates one geometric group, and appends planes,
' cylinders, intersection points, circles and slots to it in a fixed order. Later items find
' earlier ones by their position in the group. The TextChanged handlers keep each count box
' numeric or empty, so the CInt calls in cmdBuild only ever see digits or an empty string.
Imports SylaDor
Imports PWIMATHBOXLib
Imports System.Math

Public Class frmRound
    ''' <summary>
    ''' Host application handle, assigned from outside before the form is shown; every handler here
    ''' dereferences it.
    ''' </summary>
    Public PWI1 As SylaDor.Application
    Dim NumStr As Integer

    Private Sub frmRound_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any failure here, such as PWI1 still being Nothing, is reported only as a generic
        ' message box, and the form stays open.
        Try
            ' Without an open document there are no units to read and no sequence to add to, so a
            ' blank one is created first.
            If PWI1.ActiveDocument Is Nothing Then
                PWI1.Documents.Add()
                PWI1.DelayInspection = True
                PWI1.Visible = True
            End If
            If PWI1.ActiveDocument.Units = PWI_Units.units_INCHES Then
                optIN.Checked = True
            Else
                optMM.Checked = True
            End If

        Catch
            MessageBox.Show("There is an error")
        End Try
    End Sub

    Private Sub cmdBuild_Click(sender As Object, e As EventArgs) Handles cmdBuild.Click
        ' Units are set before any geometry is added, so the new items take the unit the user
        ' picked.
        If optMM.Checked Then
            PWI1.ActiveDocument.Units = PWI_Units.units_MILLIMETRES
        Else
            PWI1.ActiveDocument.Units = PWI_Units.units_INCHES
        End If
        Dim SelItems As SequenceItem = PWI1.ActiveDocument.ActiveItem
        Dim NumCir, NumSLt As Integer
        ' An empty box counts as zero. A decimal such as 2.5 passes IsNumeric, and CInt rounds it,
        ' so it becomes 2.
        NumStr = If(txtNoStraights.Text = "", 0, CInt(txtNoStraights.Text))
        ' The group is created even when every count is zero, so a click always adds at least an
        ' empty "Tube Geometry" group.
        Dim grp As SequenceGroup = PWI1.ActiveDocument.SequenceItems.AddGroup(PWI_GroupType.pwi_grp_GeometricGroup)
            grp.Name = "Tube Geometry"
        Dim PrevCyl As Feat_Cylinder

            ' Zero or a negative straight count matches no case, so only the circles and slots
            ' below are built.
            Select Case NumStr
                Case 1
                    Dim iPlane As IPlane_ProbedItem
                    Dim Cyl1 As Feat_Cylinder
                    Dim Plane_Probed1 As IPlane_ProbedItem
                    Dim A_End, B_End As Point_InterPlaneLine

                    ' A single straight is one cylinder between two end planes. Each end point is
                    ' where the cylinder axis meets that end's plane, and the tube length is the
                    ' distance between those two points.
                    iPlane = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Plane_Probed)
                    iPlane.Name = "A-End"

                    Cyl1 = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Feat_Cylinder)
                    Cyl1.Name = "Cyl-1"

                    Plane_Probed1 = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Plane_Probed)
                    Plane_Probed1.Name = "B-End"

                    A_End = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Point_InterPlaneLine)
                    A_End.Name = "A-End"
                    A_End.ReferenceLine.Feature = Cyl1.FeatureAxis
                    A_End.ReferencePlane.Feature = iPlane.FeaturePlane

                    B_End = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Point_InterPlaneLine)
                    B_End.Name = "B-End"
                    B_End.ReferenceLine.Feature = Cyl1.FeatureAxis
                    B_End.ReferencePlane.Feature = Plane_Probed1.FeaturePlane

                    Dim Tube_Len As Meas_Distance2Points
                    Tube_Len = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Meas_Distance2Points)
                    Tube_Len.Name = "Tube Length"
                    Tube_Len.ReferencePoint1.Feature = A_End.FeaturePoint
                    Tube_Len.ReferencePoint2.Feature = B_End.FeaturePoint

                Case Is > 1
                    Dim Inter3LC As Point_InterPlaneLine
                    Dim iPlane As IPlane_ProbedItem
                    Dim Cyl_1 As IFeat_CylinderItem

                    ' With more than one straight, Point-1 is where Cyl-1's axis meets the A-End
                    ' plane. Each later Point-i is the crossing of two consecutive cylinder axes.
                    Inter3LC = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Point_InterPlaneLine)
                    Inter3LC.Name = "Point-1"

                    iPlane = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Plane_Probed)
                    iPlane.Name = "A-End"

                    Cyl_1 = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Feat_Cylinder)
                    Cyl_1.Name = "Cyl-1"

                    Inter3LC.ReferenceLine.Feature = Cyl_1.FeatureAxis
                    Inter3LC.ReferencePlane.Feature = iPlane.FeaturePlane

                    For i As Integer = 2 To NumStr
                        If i = 2 Then
                            Dim Inter2L As Point_Inter2Lines3D
                            Dim Cyl_ As IFeat_CylinderItem

                            Inter2L = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Point_Inter2Lines3D)
                            Inter2L.Name = "Point-" & i

                            Cyl_ = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Feat_Cylinder)
                            Cyl_.Name = "Cyl-" & i

                            Inter2L.ReferenceLine1.Feature = Cyl_1.FeatureAxis
                            Inter2L.ReferenceLine2.Feature = Cyl_.FeatureAxis
                        Else
                            Dim Inter2L As IPoint_Inter2Lines3DItem
                            Dim Cyl As Feat_Cylinder


                            Inter2L = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Point_Inter2Lines3D)
                            Inter2L.Name = "Point-" & i

                            Cyl = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Feat_Cylinder)
                            Cyl.Name = "Cyl-" & i

                            ' This assumes the group holds items in the order they were appended,
                            ' point then cylinder. Two positions before the new cylinder is
                            ' therefore the previous cylinder. For NumStr = 3 the order is
                            ' Point-1, A-End, Cyl-1, Point-2, Cyl-2, Point-3, Cyl-3, so Point-3
                            ' joins Cyl-2 and Cyl-3. If that slot holds anything else, the point
                            ' is left unreferenced.
                            If grp.SequenceItems(Cyl.Index - 2).ItemType = PWI_EntityItemType.pwi_ent_Feat_Cylinder_ Then
                                PrevCyl = grp.SequenceItems(Cyl.Index - 2)
                                Inter2L.ReferenceLine1.Feature = PrevCyl.FeatureAxis
                                Inter2L.ReferenceLine2.Feature = Cyl.FeatureAxis
                            End If
                        End If
                    Next

                    Dim Plane_3 As IPlane_ProbedItem
                    Dim Double_3 As Point_InterPlaneLine

                    Plane_3 = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Plane_Probed)
                    Plane_3.Name = "B-End"

                    Double_3 = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Point_InterPlaneLine)
                    ' The last point is numbered one past the straight count; with 3 straights it
                    ' is Point-4.
                    Double_3.Name = "Point-" & NumStr + 1
                    Double_3.ReferencePlane.Feature = Plane_3.FeaturePlane

                    ' The loop always ends by adding a cylinder, so the item just before B-End is
                    ' the last cylinder. Point-4 is then where Cyl-3's axis meets B-End.
                    If grp.SequenceItems(Plane_3.Index - 1).ItemType = PWI_EntityItemType.pwi_ent_Feat_Cylinder_ Then
                        PrevCyl = grp.SequenceItems(Plane_3.Index - 1)
                        Double_3.ReferenceLine.Feature = PrevCyl.FeatureAxis
                    End If

            End Select
        NumCir = If(txtNoCirs.Text = "", 0, CInt(txtNoCirs.Text))
            ' Each circle gets its own plane, added immediately before it, and the circle is
            ' measured in that plane.
            For i As Integer = 1 To NumCir
                Dim C_Plane_1 As IPlane_ProbedItem
                Dim PrCir_1 As Feat_ProbedCircle
                C_Plane_1 = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Plane_Probed)
                C_Plane_1.Name = "Circle-" & i & " Plane"
                PrCir_1 = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Feat_ProbedCircle)
                PrCir_1.Name = "Circle-" & i
            PrCir_1.ReferencePlane.Feature = C_Plane_1.FeaturePlane
            Next
        NumSLt = If(txtNoSlts.Text = "", 0, CInt(txtNoSlts.Text))
            ' Slots follow the same pattern as circles: one plane plus one slot per count, linked
            ' by ReferencePlane.
            For i As Integer = 1 To NumSLt
                Dim S_Plane_1 As IPlane_ProbedItem
                Dim Slot_1 As Feat_Slot

                S_Plane_1 = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Plane_Probed)
                S_Plane_1.Name = "Slot-" & i & " Plane"
                Slot_1 = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Feat_Slot)
                Slot_1.Name = "Slot-" & i
                Slot_1.ReferencePlane.Feature = S_Plane_1.FeaturePlane

            Next

            ' The host window is made visible, in case Load created the document hidden, and the
            ' form closes after one build.
            PWI1.Visible = True
            Me.Close()
    End Sub

    Private Sub cmdClearFrm_Click(sender As Object, e As EventArgs) Handles cmdClearFrm.Click

        ' Only text boxes placed directly on the form are reset; boxes inside a container control
        ' would be missed.
        For Each ctl As Control In Controls
            If TypeOf ctl Is TextBox Then
                ctl.Text = "0"
            End If
        Next
        txtNoStraights.Select()
    End Sub

    Private Sub txtNoStraights_TextChanged(sender As Object, e As EventArgs) Handles txtNoStraights.TextChanged
        ' Any non-numeric entry wipes the whole box rather than removing only the bad character.
        If Not IsNumeric(txtNoStraights.Text) Then
            txtNoStraights.Clear()
        End If
    End Sub

    Private Sub txtNoStraights_GotFocus(sender As Object, e As EventArgs) Handles txtNoStraights.GotFocus
        ' Selecting all on focus lets a new count replace the old one as soon as the user types.
        txtNoStraights.SelectAll()
    End Sub

    Private Sub txtNoCirs_GotFocus(sender As Object, e As EventArgs) Handles txtNoCirs.GotFocus
        txtNoCirs.SelectAll()
    End Sub


    Private Sub txtNoSlts_GotFocus(sender As Object, e As EventArgs) Handles txtNoSlts.GotFocus
        txtNoSlts.SelectAll()
    End Sub

    Private Sub txtNoStraights_LostFocus(sender As Object, e As EventArgs) Handles txtNoStraights.LostFocus
    End Sub

    Private Sub txtNoCirs_TextChanged(sender As Object, e As EventArgs) Handles txtNoCirs.TextChanged
        If Not IsNumeric(txtNoCirs.Text) Then
            txtNoCirs.Clear()
        End If
    End Sub

    Private Sub txtNoCirs_LostFocus(sender As Object, e As EventArgs) Handles txtNoCirs.LostFocus
    End Sub

    Private Sub txtNoSlts_TextChanged(sender As Object, e As EventArgs) Handles txtNoSlts.TextChanged
        If Not IsNumeric(txtNoSlts.Text) Then
            txtNoSlts.Clear()
        End If
    End Sub

    Private Sub txtNoSlts_LostFocus(sender As Object, e As EventArgs) Handles txtNoSlts.LostFocus
    End Sub

    ''' <summary>
    ''' Returns the box's text unchanged when Text holds only digits. Otherwise it beeps and returns
    ''' the box text with its last character cut off, so "12a" becomes "12", and it shortens the
    ''' selection to match.
    ''' </summary>
    Private Function IsInteger(ByVal Ctrl As TextBox, ByVal Text As String) As String
        Dim TtBoxText As String
        Dim Size As Long
        TtBoxText = Ctrl.Text
        Size = Len(TtBoxText)
        ' The Like pattern matches any string containing a non-digit, so the Not makes an empty
        ' Text count as valid.
        If Not Text Like "*[!0-9]*" Then
            IsInteger = TtBoxText
            Ctrl.SelectionLength = Size
        Else
            Beep()
            IsInteger = LSet(TtBoxText, Len(TtBoxText) - 1)
            Ctrl.SelectionLength = Size - 1
        End If
    End Function

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        ' Hiding keeps this form instance, together with its PWI1 reference and text box values,
        ' alive for reuse, whereas Build closes it.
        Me.Hide()
    End Sub

End Class
