' Builds batches of geometric features in the application's active document from a small form. The
' user picks a feature type from the list and a count, and the build handler adds that many items
' to a geometric group, either a new one or the group kept from the previous build. For the six
' planar types the list handlers enable a projection frame. The build then gives each feature its
' own probed plane, or one shared plane, as its reference plane. The group and the shared plane
' live in form fields, so they carry over between clicks until the exit button clears them.
Imports SylaDor
Public Class frmFeatGen

    ''' <summary>
    ''' Group of the last build. It is reused when the new-group option is off and cleared on exit.
    ''' </summary>
    Dim grp As SequenceGroup
    ''' <summary>
    ''' Plane shared by features built with the same-plane option. It is made once and kept across
    ''' builds, so later builds reference the plane made the first time, even when that plane sits
    ''' in an earlier group.
    ''' </summary>
    Dim pln As Plane_Probed

    ''' <summary>
    ''' Host application object. The caller must set it before the form loads, since Load reads its
    ''' ActiveDocument.
    ''' </summary>
    Public PWI As SylaDor.Application


    Private Sub frmFeatGen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Creates a document when none is open, so the build has a document to add groups to.
        If PWI.ActiveDocument Is Nothing Then
            PWI.Documents.Add()
        End If

        txtNumberOf.Text = "1"

        ' The order of these entries matters. The build handler and the list handlers map
        ' SelectedIndex 0 to 10 to these positions, with 0 to 5 being the planar types.
        With lstFeatures.Items
            .Add("Circle")
            .Add("Line")
            .Add("Polygon")
            .Add("Projected Point Circle")
            .Add("Slot")
            .Add("Rectangle")
            .Add("Cone")
            .Add("Cylinder")
            .Add("Plane")
            .Add("Sphere")
            .Add("Torus")
        End With

    End Sub

    Private Sub cmdBuildIt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBuildIt.Click


        Dim itType As PWI_EntityItemType
        Dim how_many As Integer
        Dim wht As String = ""

        ' An empty box or exactly "0" returns silently. Otherwise the text is parsed as an
        ' Integer, and text that does not parse returns silently too.
        If txtNumberOf.Text <> "" And txtNumberOf.Text <> "0" Then
            ' A negative count such as -3 parses. The loops below then run no times, yet a group
            ' is still made and named "-3 Circle", since -3 is not above 1.
            If Not Integer.TryParse(txtNumberOf.Text, how_many) Then Exit Sub
        Else
            Exit Sub
        End If

        If lstFeatures.SelectedIndex = -1 Then
            MsgBox(" Please select an Item Type", , "No Item Type")
            Exit Sub
        End If

        Select Case lstFeatures.SelectedIndex
            Case 0
                itType = PWI_EntityItemType.pwi_ent_Feat_ProbedCircle_
                wht = "Circle"
            Case 1
                itType = PWI_EntityItemType.pwi_ent_Line_Probed_
                wht = "Line"
            Case 2
                itType = PWI_EntityItemType.pwi_ent_Feat_Polygone_
                wht = "Polygon"
            Case 3
                itType = PWI_EntityItemType.pwi_ent_Feat_SinglePointCircle_
                wht = "Projected Point Circle"
            Case 4
                itType = PWI_EntityItemType.pwi_ent_Feat_Slot_
                wht = "Slot"
            Case 5
                itType = PWI_EntityItemType.pwi_ent_Feat_Rectangle_
                wht = "Rectangle"
            Case 6
                itType = PWI_EntityItemType.pwi_ent_Feat_Cone_
                wht = "Cone"
            Case 7
                itType = PWI_EntityItemType.pwi_ent_Feat_Cylinder_
                wht = "Cylinder"
            Case 8
                itType = PWI_EntityItemType.pwi_ent_Plane_Probed_
                wht = "Plane"
            Case 9
                itType = PWI_EntityItemType.pwi_ent_Feat_Sphere_
                wht = "Sphere"
            Case 10
                itType = PWI_EntityItemType.pwi_ent_Feat_Torus_
                wht = "Torus"
        End Select


        If optNewGrp.Checked Then
            grp = PWI.ActiveDocument.SequenceItems.AddGroup(PWI_GroupType.pwi_grp_GeometricGroup)
            ' Counts above one get a plural name: 3 with Circle gives "3 Circles", while 1 gives
            ' "1 Circle".
            If how_many > 1 Then
                grp.Name = CStr(how_many) & " " & wht & "s"

            Else
                grp.Name = CStr(how_many) & " " & wht
            End If

        Else
            ' The features join the group of the last build. Only when there is none yet is a group
            ' made, named "Generated Features".
            If grp Is Nothing Then
                grp = PWI.ActiveDocument.SequenceItems.AddGroup(PWI_GroupType.pwi_grp_GeometricGroup)
                grp.Name = "Generated Features"
            End If
        End If


        ' Selecting index 6 to 10 disables this frame, so those types go to the plain loop at the
        ' bottom, where no reference plane is set.
        If frmProjTo.Enabled Then
            'Asking whether we should put a plane under each feature

            If optOwnPln.Checked Then
                ' This local plane keeps each pass's new plane from replacing the shared plane
                ' field used by the same-plane option.
                Dim pln As Plane_Probed

                For loopindex = 1 To how_many


                    ' Each pass adds the plane before the feature, so in the group every feature
                    ' follows its own plane.
                    pln = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Plane_Probed)
                    Select Case itType
                        ' No list entry maps to this type, so this branch adds nothing.
                        Case PWI_EntityItemType.pwi_ent_Feat_CircleThroughNPoints_

                        Case PWI_EntityItemType.pwi_ent_Feat_ProbedCircle_
                            ' The new item is cast to its concrete type to reach ReferencePlane,
                            ' then bound to the plane's FeaturePlane.
                            CType(grp.SequenceItems.AddGeometricItem(itType), Feat_ProbedCircle).ReferencePlane.Feature = pln.FeaturePlane
                        Case PWI_EntityItemType.pwi_ent_Line_Probed_
                            CType(grp.SequenceItems.AddGeometricItem(itType), Line_Probed).ReferencePlane.Feature = pln.FeaturePlane
                        Case PWI_EntityItemType.pwi_ent_Feat_Polygone_
                            CType(grp.SequenceItems.AddGeometricItem(itType), Feat_Polygone).ReferencePlane.Feature = pln.FeaturePlane
                        Case PWI_EntityItemType.pwi_ent_Feat_SinglePointCircle_
                            CType(grp.SequenceItems.AddGeometricItem(itType), Feat_SinglePointCircle).ReferencePlane.Feature = pln.FeaturePlane
                        Case PWI_EntityItemType.pwi_ent_Feat_Slot_
                            CType(grp.SequenceItems.AddGeometricItem(itType), Feat_Slot).ReferencePlane.Feature = pln.FeaturePlane
                        Case PWI_EntityItemType.pwi_ent_Feat_Rectangle_
                            CType(grp.SequenceItems.AddGeometricItem(itType), Feat_Rectangle).ReferencePlane.Feature = pln.FeaturePlane

                    End Select
                Next


            Else

                ' The plane is made only on the first same-plane build. Every later build reuses
                ' it until exit clears the field.
                If pln Is Nothing Then
                    pln = grp.SequenceItems.AddGeometricItem(PWI_GeometricItemType.pwi_ent_Plane_Probed)
                End If


                For loopindex = 1 To how_many
                    Select Case itType
                        Case PWI_EntityItemType.pwi_ent_Feat_CircleThroughNPoints_

                        Case PWI_EntityItemType.pwi_ent_Feat_ProbedCircle_
                            CType(grp.SequenceItems.AddGeometricItem(itType), Feat_ProbedCircle).ReferencePlane.Feature = pln.FeaturePlane
                        Case PWI_EntityItemType.pwi_ent_Line_Probed_
                            CType(grp.SequenceItems.AddGeometricItem(itType), Line_Probed).ReferencePlane.Feature = pln.FeaturePlane
                        Case PWI_EntityItemType.pwi_ent_Feat_Polygone_
                            CType(grp.SequenceItems.AddGeometricItem(itType), Feat_Polygone).ReferencePlane.Feature = pln.FeaturePlane
                        Case PWI_EntityItemType.pwi_ent_Feat_SinglePointCircle_
                            CType(grp.SequenceItems.AddGeometricItem(itType), Feat_SinglePointCircle).ReferencePlane.Feature = pln.FeaturePlane
                        Case PWI_EntityItemType.pwi_ent_Feat_Slot_
                            CType(grp.SequenceItems.AddGeometricItem(itType), Feat_Slot).ReferencePlane.Feature = pln.FeaturePlane
                        Case PWI_EntityItemType.pwi_ent_Feat_Rectangle_
                            CType(grp.SequenceItems.AddGeometricItem(itType), Feat_Rectangle).ReferencePlane.Feature = pln.FeaturePlane

                    End Select
                Next

            End If


        Else

            For loopindex = 1 To how_many

                ' Items are added with default settings, and the returned item is not used
                ' further.
                Dim itm As SequenceItem = grp.SequenceItems.AddGeometricItem(itType)

            Next

        End If

    End Sub


    ''' <summary>
    ''' Enables or disables the projection frame and both of its options together, so the options
    ''' stay in step with the frame.
    ''' </summary>
    Sub Proj_Toggle(ByVal OffOn As Boolean)

        If OffOn Then

            frmProjTo.Enabled = True
            optOwnPln.Enabled = True
            optSamePln.Enabled = True
        Else
            frmProjTo.Enabled = False
            optOwnPln.Enabled = False
            optSamePln.Enabled = False
        End If

    End Sub

    Private Sub lstFeatures_Click()

        Select Case lstFeatures.SelectedIndex

            Case 0 To 5

                Call Proj_Toggle(True)

            Case 6 To 10

                Call Proj_Toggle(False)
        End Select
    End Sub

    Private Sub txtNumberOf_Change()

        txtNumberOf.Text = IsInteger(txtNumberOf, txtNumberOf.Text)

    End Sub


    Private Sub txtNumberOf_GotFocus()

        txtNumberOf.SelectAll()

    End Sub


    ''' <summary>
    ''' Returns the control's text unchanged when the given text is all digits. Otherwise it beeps
    ''' and drops the last character, so "12a" gives "12". Empty text holds no non-digit and is
    ''' returned as is.
    ''' </summary>
    Public Function IsInteger(ByVal Ctrl As TextBox, ByVal Text As String) As String
        ' Code to trap any non-numeric input 
        Dim strString As String
        strString = Ctrl.Text

        Dim intSelLength As Long
        intSelLength = Len(strString)
        ' The pattern matches any string holding a character outside 0-9, so the test is true only
        ' for all-digit or empty text.
        If Not (Text Like "*[!0-9]*") Then
            IsInteger = strString
            Ctrl.SelectionLength = intSelLength
        Else
            Beep()
            IsInteger = LSet(strString, Len(strString) - 1)
            Ctrl.SelectionLength = intSelLength - 1
        End If

    End Function

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
        ' After this the form cannot build again until PWI is set anew.
        pln = Nothing
        grp = Nothing
        PWI = Nothing
        Me.Close()
    End Sub

    Private Sub Frame1_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Frame1.Enter

    End Sub

	''' <summary>
	''' Uses the same mapping as SelectedIndexChanged. A SelectedIndex of -1 matches neither range
	''' and leaves the frame as it was.
	''' </summary>
	Private Sub lstFeatures_Click1(sender As System.Object, e As System.EventArgs) Handles lstFeatures.Click
		Select Case lstFeatures.SelectedIndex

			Case 0 To 5

				Call Proj_Toggle(True)

			Case 6 To 10

				Call Proj_Toggle(False)
		End Select
	End Sub

	''' <summary>
	''' Enables projection for the six planar types (0 to 5) and disables it for Cone through Torus
	''' (6 to 10), which have no branch in the build's plane loops.
	''' </summary>
	Private Sub lstFeatures_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstFeatures.SelectedIndexChanged
        Select Case lstFeatures.SelectedIndex

            Case 0 To 5

                Call Proj_Toggle(True)

            Case 6 To 10

                Call Proj_Toggle(False)
        End Select
    End Sub
End Class
