' Builds a measurement group of constructed geometry for a straight-sectioned rectangular tube in
' the host application's active document, using the count and sizes typed into this dialog. Load
' makes sure a document exists. The build button then reads the units, the number of straights and
' two cross-section sizes into the form's fields and adds one geometric group. For each straight
' it adds two probed face planes, an offset plane from each at minus half of a size, and the line
' where those two offset planes meet; probed end planes cut the first and last lines into A and B
' end points. Corner points between consecutive lines are wired to their lines by position in the
' group, and then the form closes.
Option Explicit On

Imports PWIMATHBOXLib
Imports SylaDor
Imports SylaDor.PWI_GroupType
Imports SylaDor.PWI_GeometricItemType
Imports SylaDor.PWI_EntityItemType

''' <summary>
''' The private fields carry the parsed inputs from the build handler's validation steps into its
''' geometry steps, and they are refilled on every click.
''' </summary>
Public Class frmSquare
    Dim NoStraights As Integer
    ''' <summary>
    ''' Minus half of the first size box, e.g. 40 gives -20; it is the offset applied to each
    ''' straight's large face plane.
    ''' </summary>
    Dim SmDim As Single
    ''' <summary>
    ''' Minus half of the second size box, e.g. 60 gives -30; it is the offset applied to each
    ''' straight's small face plane, so each face is offset by half of the opposite size.
    ''' </summary>
    Dim LgDim As Single
    Dim MeasUnits As Integer
    ''' <summary>
    ''' Must be assigned before the form is shown, because Load and the build handler use it without
    ''' a check.
    ''' </summary>
    Public PWI As SylaDor.Application


    ''' <summary>
    ''' Setting DialogResult before closing lets a caller that opened the form with ShowDialog read
    ''' Cancel.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub frmSquare_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A new document is added only when none is active; an existing document is reused, and
        ' the build step later changes its units and adds the group to it.
        If PWI.ActiveDocument Is Nothing Then
            PWI.Documents.Add()
            PWI.Visible = True
            PWI.DelayInspection = True
        End If
    End Sub

    Private Sub cmdBuildIt_Click(sender As Object, e As EventArgs) Handles cmdBuildIt.Click
        ' First, get values of variables
        If optMetric.Checked() Then
            MeasUnits = PWI_Units.units_MILLIMETRES
        Else
            MeasUnits = PWI_Units.units_INCHES
        End If
        ' IsNumeric also accepts decimals such as "2.5", which the conversion below rounds to
        ' even, giving 2.
        If Not IsNumeric(txtNoStraights.Text) Then
            MsgBox("Enter the Number of Staights to Make", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            ' Empty or non-numeric text was turned back above, so the implicit conversion to
            ' Integer does not throw here.
            NoStraights = txtNoStraights.Text
        End If
        If Not IsNumeric(txtDim1.Text) Then
            MsgBox("Enter the dimensions of the tube", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            ' Example: 40 in the first box gives -40 / 2 = -20; a negative entry also passes
            ' IsNumeric and yields a positive offset.
            SmDim = -CSng(txtDim1.Text) / 2
        End If
        If Not IsNumeric(txtDim2.Text) Then
            MsgBox("Enter the dimensions of the tube", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            LgDim = -CSng(txtDim2.Text) / 2
        End If
        ' Set measure units for current document
        PWI.ActiveDocument.Units = MeasUnits
        ' Create geomtry and diminsions for the square
        ' Add group to program
        Dim SGrp As SequenceGroup
        ' Every item below is added into this group's own list, and the order of additions matters
        ' because the linking pass at the end pairs lines and points by position.
        SGrp = PWI.ActiveDocument.SequenceItems.AddGroup(pwi_grp_GeometricGroup)

        Dim A_End_Probed_Plane As Plane_Probed
        A_End_Probed_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_Probed)
        ' The A-end plane is added first but is used only after line ST 1 exists, to cut that line
        ' into the A END point.
        A_End_Probed_Plane.Name = "A-END PLANE"
        '-------------------------------------------------------
        '
        ' S1
        '
        '-------------------------------------------------------
        Dim S1_Sm_Probed_Plane As Plane_Probed
        S1_Sm_Probed_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_Probed)
        S1_Sm_Probed_Plane.Name = "S1 SMALL"

        Dim S1_CL1_Off_Plane As Plane_OffsetDistance
        S1_CL1_Off_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_OffsetDistance)
        ' With a 40 by 60 tube this plane sits -30 from S1 SMALL, while S1-CL2 below sits -20 from
        ' S1 LARGE; the pair of offset planes defines the straight.
        S1_CL1_Off_Plane.ParameterDistance.Value = LgDim
        S1_CL1_Off_Plane.ReferencePlane.Feature = S1_Sm_Probed_Plane.FeaturePlane
        S1_CL1_Off_Plane.Name = "S1-CL1"

        Dim S1_Lg_Probed_Plane As Plane_Probed
        S1_Lg_Probed_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_Probed)
        S1_Lg_Probed_Plane.Name = "S1 LARGE"

        Dim S1_CL2_Off_Plane As Plane_OffsetDistance
        S1_CL2_Off_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_OffsetDistance)
        S1_CL2_Off_Plane.ParameterDistance.Value = SmDim
        S1_CL2_Off_Plane.ReferencePlane.Feature = S1_Lg_Probed_Plane.FeaturePlane
        S1_CL2_Off_Plane.Name = "S1-CL2"

        Dim S1_Int_Line As Line_Inter2Planes
        S1_Int_Line = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Line_Inter2Planes)
        ' ST 1 is the intersection of the two offset planes, and every point built on the first
        ' straight references this line.
        S1_Int_Line.ReferencePlane1.Feature = S1_CL1_Off_Plane.FeaturePlane
        S1_Int_Line.ReferencePlane2.Feature = S1_CL2_Off_Plane.FeaturePlane
        S1_Int_Line.Name = "ST 1"
        '-------------------------------------------------------
        Dim A_End_Pnt_Plane_Line As Point_InterPlaneLine
        A_End_Pnt_Plane_Line = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Point_InterPlaneLine)
        ' A END is where the probed A-end plane cuts ST 1.
        A_End_Pnt_Plane_Line.ReferencePlane.Feature = A_End_Probed_Plane.FeaturePlane
        A_End_Pnt_Plane_Line.ReferenceLine.Feature = S1_Int_Line.FeatureLine
        A_End_Pnt_Plane_Line.Name = "A END"
        '-------------------------------------------------------
        '--------------------------
        ' Remaining sides
        '-------------------------
        ' Now use the alpha characters to create the remaining sides of the tube
        ' Versioi 1 only works for a square this engine will be used to make the other tubes
        If NoStraights = 1 Then
            ' Add B end plane
            '-------------------------------------------------------
            Dim B_End_Probed_Plane As Plane_Probed
            ' With a single straight the B-end plane cuts the same line ST 1, so no corner point
            ' is made.
            B_End_Probed_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_Probed)
            B_End_Probed_Plane.Name = "B END PLANE"

            Dim B_End_Pnt_Plane_Line As Point_InterPlaneLine
            B_End_Pnt_Plane_Line = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Point_InterPlaneLine)
            B_End_Pnt_Plane_Line.Name = "B END"
            B_End_Pnt_Plane_Line.ReferencePlane.Feature = B_End_Probed_Plane.FeaturePlane
            B_End_Pnt_Plane_Line.ReferenceLine.Feature = S1_Int_Line.FeatureLine
        ElseIf NoStraights = 2 Then
            '-------------------------------------------------------
            '
            ' S2
            '
            '-------------------------------------------------------
            Dim S2_Sm_Probed_Plane As Plane_Probed
            ' With two straights, S2 is built exactly like S1, and the one corner point, INT PT,
            ' is linked directly to ST 1 and ST 2.
            S2_Sm_Probed_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_Probed)
            S2_Sm_Probed_Plane.Name = "S2 SMALL"

            Dim S2_CL1_Off_Plane As Plane_OffsetDistance
            S2_CL1_Off_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_OffsetDistance)
            S2_CL1_Off_Plane.ParameterDistance.Value = LgDim
            S2_CL1_Off_Plane.ReferencePlane.Feature = S2_Sm_Probed_Plane.FeaturePlane
            S2_CL1_Off_Plane.Name = "S2-CL1"

            Dim S2_Lg_Probed_Plane As Plane_Probed
            S2_Lg_Probed_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_Probed)
            S2_Lg_Probed_Plane.Name = "S2 LARGE"

            Dim S2_CL2_Off_Plane As Plane_OffsetDistance
            S2_CL2_Off_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_OffsetDistance)
            S2_CL2_Off_Plane.ParameterDistance.Value = SmDim
            S2_CL2_Off_Plane.ReferencePlane.Feature = S2_Lg_Probed_Plane.FeaturePlane
            S2_CL2_Off_Plane.Name = "S2-CL2"

            Dim S2_Int_Line As Line_Inter2Planes
            S2_Int_Line = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Line_Inter2Planes)
            S2_Int_Line.ReferencePlane1.Feature = S2_CL1_Off_Plane.FeaturePlane
            S2_Int_Line.ReferencePlane2.Feature = S2_CL2_Off_Plane.FeaturePlane
            S2_Int_Line.Name = "ST 2"
            '-------------------------------------------------------
            ' Create Intetsectuon point of line 1 and 2
            Dim RPT As Point_Inter2Lines3D
            RPT = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Point_Inter2Lines3D)
            RPT.ReferenceLine1.Feature = S1_Int_Line.FeatureLine
            RPT.ReferenceLine2.Feature = S2_Int_Line.FeatureLine
            RPT.Name = "INT PT"
            '-------------------------------------------------------
            ' add B end plane
            Dim B_End_Probed_Plane As Plane_Probed
            B_End_Probed_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_Probed)
            B_End_Probed_Plane.Name = "B-END PLANE"

            Dim B_PPntPL As Point_InterPlaneLine
            B_PPntPL = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Point_InterPlaneLine)
            B_PPntPL.ReferencePlane.Feature = B_End_Probed_Plane.FeaturePlane
            ' The B END point lies on the last line, ST 2, not on ST 1.
            B_PPntPL.ReferenceLine.Feature = S2_Int_Line.FeatureLine
            B_PPntPL.Name = "B END"
            '-------------------------------------------------------
        Else
            ' Any count other than 1 or 2 reaches here; the loop builds the middle straights 2 to
            ' N-1, and the code after it builds straight N.
            Dim i As Integer
            ' Starts as Nothing and, after the loop, holds the line of the last middle straight,
            ' which the final corner point needs.
            Dim S2_Int_Line As Line_Inter2Planes = Nothing
            For i = 2 To NoStraights - 1
                '-------------------------------------------------------
                '
                ' S2
                '
                '-------------------------------------------------------
                Dim S2_Sm_Probed_Plane As Plane_Probed
                S2_Sm_Probed_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_Probed)
                S2_Sm_Probed_Plane.Name = "S" & i & " SMALL PLANE"

                Dim S2_CL1_Off_Plane As Plane_OffsetDistance
                S2_CL1_Off_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_OffsetDistance)
                S2_CL1_Off_Plane.ParameterDistance.Value = LgDim
                S2_CL1_Off_Plane.ReferencePlane.Feature = S2_Sm_Probed_Plane.FeaturePlane
                S2_CL1_Off_Plane.Name = "S" & i & " -CL1"

                Dim S2_Lg_Probed_Plane As Plane_Probed
                S2_Lg_Probed_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_Probed)
                S2_Lg_Probed_Plane.Name = "S" & i & " LARGE PLANE"

                Dim S2_CL2_Off_Plane As Plane_OffsetDistance
                S2_CL2_Off_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_OffsetDistance)
                S2_CL2_Off_Plane.ParameterDistance.Value = SmDim
                S2_CL2_Off_Plane.ReferencePlane.Feature = S2_Lg_Probed_Plane.FeaturePlane
                S2_CL2_Off_Plane.Name = "S" & i & " -CL2"

                ' The same variable is reassigned on each pass, so only the line from the last
                ' pass survives the loop.
                S2_Int_Line = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Line_Inter2Planes)
                S2_Int_Line.ReferencePlane1.Feature = S2_CL1_Off_Plane.FeaturePlane
                S2_Int_Line.ReferencePlane2.Feature = S2_CL2_Off_Plane.FeaturePlane
                S2_Int_Line.Name = "ST " & i

                ' Create Intetsectuon point of line 1 and 2
                Dim RPT As Point_Inter2Lines3D
                ' These corner points get only a name here; their two lines are assigned by
                ' position in the linking pass at the end.
                RPT = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Point_Inter2Lines3D)
                ' Named "INT i-1" because corner k joins line k and line k+1; e.g. pass i = 3
                ' makes INT 2 between ST 2 and ST 3.
                RPT.Name = "INT " & i - 1
                '-------------------------------------------------------
            Next i
            '-------------------------------------------------------
            '
            ' last S
            '
            '-------------------------------------------------------
            Dim Last_Sm_Probed_Plane As Plane_Probed
            Last_Sm_Probed_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_Probed)
            ' When the For loop ends, i is one past its end value and so equals NoStraights; for 4
            ' straights the loop makes S2 and S3, and these names use S4, ST 4 and INT 3.
            Last_Sm_Probed_Plane.Name = "S" & i & " SMALL PLANE"

            Dim Last_CL1_Off_Plane As Plane_OffsetDistance
            Last_CL1_Off_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_OffsetDistance)
            Last_CL1_Off_Plane.ParameterDistance.Value = LgDim
            Last_CL1_Off_Plane.ReferencePlane.Feature = Last_Sm_Probed_Plane.FeaturePlane
            Last_CL1_Off_Plane.Name = "S" & i & " -CL1"

            Dim Last_Lg_Probed_Plane As Plane_Probed
            Last_Lg_Probed_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_Probed)
            Last_Lg_Probed_Plane.Name = "S" & i & " LARGE PLANE"

            Dim Last_CL2_Off_Plane As Plane_OffsetDistance
            Last_CL2_Off_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_OffsetDistance)
            Last_CL2_Off_Plane.ParameterDistance.Value = SmDim
            Last_CL2_Off_Plane.ReferencePlane.Feature = Last_Lg_Probed_Plane.FeaturePlane
            Last_CL2_Off_Plane.Name = "S" & i & " -CL2"

            Dim Last_Int_Line As Line_Inter2Planes
            Last_Int_Line = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Line_Inter2Planes)
            Last_Int_Line.ReferencePlane1.Feature = Last_CL1_Off_Plane.FeaturePlane
            Last_Int_Line.ReferencePlane2.Feature = Last_CL2_Off_Plane.FeaturePlane
            Last_Int_Line.Name = "ST " & i

            ' Create Intetsectuon point of line 1 and 2
            Dim Last_RPT As Point_Inter2Lines3D
            Last_RPT = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Point_Inter2Lines3D)
            ' The last corner links the last middle line and the final line directly; the linking
            ' pass later assigns the same lines again by position.
            Last_RPT.ReferenceLine1.Feature = S2_Int_Line.FeatureLine
            Last_RPT.ReferenceLine2.Feature = Last_Int_Line.FeatureLine
            Last_RPT.Name = "INT " & i - 1
            '-------------------------------------------------------
            '-------------------------------------------------------
            '
            ' b end
            '
            '-------------------------------------------------------
            Dim B_End_Prob_Plane As Plane_Probed
            B_End_Prob_Plane = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Plane_Probed)
            B_End_Prob_Plane.Name = "B-END PLANE"

            Dim B_PntPln As Point_InterPlaneLine
            B_PntPln = SGrp.SequenceItems.AddGeometricItem(pwi_ent_Point_InterPlaneLine)
            B_PntPln.ReferencePlane.Feature = B_End_Prob_Plane.FeaturePlane
            ' B END lies on the final line, whose number equals the straight count.
            B_PntPln.ReferenceLine.Feature = Last_Int_Line.FeatureLine
            B_PntPln.Name = "B END"
            '-------------------------------------------------------
        End If
        ' Now link the planes to the construction lines
        Dim Linesc As Collection
        ' Two VB Collections, indexed from 1, hold the group's lines and corner points in the
        ' order the group lists them.
        Linesc = New Collection
        Dim Pntsc As Collection
        Pntsc = New Collection

        For Each SeqItem As SequenceItem In SGrp.SequenceItems
            ' Only the plane-intersection lines and the line-intersection points are gathered;
            ' planes and end points are skipped, so line k in Linesc is ST k.
            If SeqItem.ItemType = pwi_ent_Line_Inter2Planes_ Then
                Linesc.Add(SeqItem)
            ElseIf SeqItem.ItemType = pwi_ent_Point_Inter2Lines3D_ Then
                Pntsc.Add(SeqItem)
            End If
        Next

        ' assign points
        Dim PntItem As Integer
        ' From here to the end of the method any runtime error is ignored and execution moves to
        ' the next statement, including errors from the late-bound Links assignments.
        On Error Resume Next
        PntItem = 1
        For i As Integer = 1 To Pntsc.Count
            Pntsc.Item(i).Links(1) = Linesc.Item(PntItem).FeatureLine
            PntItem = PntItem + 1
            Pntsc.Item(i).Links(2) = Linesc.Item(PntItem).FeatureLine
        Next
        ' The host application is made visible whether or not the document was new, and then the
        ' dialog closes.
        PWI.Application.Visible = True
        Me.Close()
    End Sub
    ' Change resize proporties to keep the form from shrinking
    Private Sub Form_Resize()
        On Error Resume Next
        ' The fixed height and width are reapplied whenever this runs, and any error from setting
        ' them is ignored.
        Me.Height = 4050
        Me.Width = 5820
    End Sub


    Private Sub txtDim1_KeyUp(KeyCode As Integer, Shift As Integer)
        Select Case KeyCode
            ' Key codes 48 to 57 are the digit keys and 190 is the period key; these fall through
            ' with no action.
            Case 48, 49, 50, 51, 52, 53, 54, 55, 56, 57, 190
            Case Else : txtNoStraights.Text = ""
                Exit Sub
        End Select
    End Sub
    Private Sub txtDim2_KeyUp(KeyCode As Integer, Shift As Integer)
        Select Case KeyCode
            Case 48, 49, 50, 51, 52, 53, 54, 55, 56, 57, 190
            Case Else : txtNoStraights.Text = ""
                Exit Sub
        End Select
    End Sub
    Private Sub txtNoStraights_KeyUp(KeyCode As Integer, Shift As Integer)
        Select Case KeyCode
            ' Only the digit key codes 48 to 57 are allowed here; any other key, including the
            ' period, clears the box, so a whole count must be typed without a decimal point.
            Case 48, 49, 50, 51, 52, 53, 54, 55, 56, 57
            Case Else : txtNoStraights.Text = ""
                Exit Sub
        End Select
    End Sub
    Private Sub cmdExit_Click()
        Me.Close()
    End Sub


End Class
