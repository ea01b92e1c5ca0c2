' Copies the selected sequence items of the active SylaDor document a chosen number of times, and
' each copy is offset by a multiple of a translation and a rotation angle. The form lists item
' names from the active group or from the document. Command1_Click resolves the selected names
' back to items. For every copy number and every item, it builds a transform into the shared field
' mat and then dispatches on the item type. Probe-path items, CNC sections and geometric items are
' cloned, renamed with a copy-number suffix and passed on with their probe path, while CNC surface
' groups are rebuilt as new groups and geometric groups have each child processed in turn. The
' probe-path helpers read mat rather than taking it as a parameter, so mat must be assigned before
' they run.
Imports SylaDor
Imports PWIMATHBOXLib
Imports PWIPARTSLib
Imports PROBEPATHLIB
Imports pwiCOMGeometry

Public Class CopyItems

        ' =============SECTION: LOAD CONFIGURATION FORM, SELECTION OF ITEMS AND TYPE OF COPIES=================

        Const iMinimumSylaDorVersion = 2021
        'param1:=>this variable declaration 'giving' form access to the current pwinspect app instance
        Public pi As SylaDor.Application
        ''' <summary>
        ''' Re-read from pi.ActiveDocument in Load, Command1_Click and Button1_Click, and set to
        ''' Nothing on exit.
        ''' </summary>
        Dim doc As SylaDor.Document
        ''' <summary>
        ''' Shared by RotateProbepath, TransformProbepath, TranslateProbePath and the copy loop;
        ''' Command1_Click replaces it for each item of each copy, so the helpers see the transform
        ''' of the item currently being copied.
        ''' </summary>
        Dim mat As New PWIMATHBOXLib.Transform
        Dim ovector As PWIMATHBOXLib.Vector3D
        Dim oMathBox As New PWIMATHBOXLib.MathToolbox
        Dim oOrientationPoint As SylaDor.IMultiaxisConfigurationItem

        ''' <summary>
        ''' Set to True only while the children of a cloned geometric group are being processed;
        ''' when it is set, the Case Else branch of Command1_Click works on the item itself instead
        ''' of cloning it.
        ''' </summary>
        Dim bGroupCopied As Boolean = False

        Public Sub CopyItems_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Me.TopMost = True
            Me.Cursor = Cursors.Arrow
            Combo1.Items.Add("Z")
            Combo1.Items.Add("X")
            Combo1.Items.Add("Y")
            Combo1.SelectedItem = "Z"
            Combo3.Items.Add("Translation")
            Combo3.Items.Add("Rotation")

            ' Translation is preselected, so on load the Select Case below hides Frame1 and shows
            ' Frame2.
            Combo3.SelectedItem = "Translation"

            Select Case Combo3.Text
                Case "Translation"
                    Frame1.Visible = False
                    Frame2.Visible = True
                Case "Rotation"
                    Frame2.Visible = False
                    Frame1.Visible = True
                Case "Rotation then Translation", "Translation then Rotation"
                    Frame1.Visible = True
                    Frame2.Visible = True
                Case "Reflection"
            End Select
            ' Without an active document the list stays empty until Button1 rebuilds it.
            If Not pi.ActiveDocument Is Nothing Then
                doc = pi.ActiveDocument
                BuildList(doc)
            Else
                MessageBox.Show("No active document.")
            End If
        End Sub

        ''' <summary>
        ''' Lists the active group's item names when a group is active, otherwise the document's
        ''' top-level names; Command1_Click looks the names up again by the same rule, and this
        ''' method only appends, so callers clear the list first.
        ''' </summary>
        Private Sub BuildList(ByVal doc As SylaDor.Document)
            Me.Refresh()
            If doc.ActiveGroup Is Nothing Then
                For Each itm As SylaDor.SequenceItem In doc.SequenceItems
                    Me.ListBox1.Items.Add(itm.Name)
                Next
            Else
                For Each itm As SylaDor.SequenceItem In doc.ActiveGroup.SequenceItems
                    Me.ListBox1.Items.Add(itm.Name)
                Next
            End If
            Me.Refresh()
        End Sub
        ' ================ SECTION: CREATE TRANSFORM FOR EACH CASE ================

        Public Function CreateTranslation(ByVal oCentrePoint1 As PWIMATHBOXLib.Point3D) As PWIMATHBOXLib.Transform
            ' Uses the point's coordinates as the shift, so a point (10, 0, 5) moves 10 along X
            ' and 5 along Z; the local mat shadows the shared field, which is left untouched.
            Dim ovec As New PWIMATHBOXLib.Vector3D
            Dim mat As New PWIMATHBOXLib.Transform
            Call ovec.SetCoordinates(oCentrePoint1.X, oCentrePoint1.Y, oCentrePoint1.Z)
            Call mat.CreateTranslation(ovec)
            Return mat
        End Function

        Public Function CreateRotation(ByVal oSeItem As SequenceItem, ByVal dblAngle1 As Double, ByVal bForPPAth As Boolean, ByVal oCentreOfRotation As PWIMATHBOXLib.Point3D) As PWIMATHBOXLib.Transform
            ' Rotates by dblAngle1 about an axis through oCentreOfRotation, with the direction
            ' taken from Combo1's text: Z gives (0, 0, 1), X gives (1, 0, 0), Y gives (0, 1, 0),
            ' and the negated labels give the opposite directions.
            Dim mat As New PWIMATHBOXLib.Transform
            Dim oUnitVector As New PWIMATHBOXLib.UnitVector3D

            Select Case Combo1.Text
                Case "Z"
                    Call oUnitVector.SetCoordinates(0, 0, 1)
                Case "X"
                    Call oUnitVector.SetCoordinates(1, 0, 0)
                Case "Y"
                    Call oUnitVector.SetCoordinates(0, 1, 0)
                Case "-X"
                    Call oUnitVector.SetCoordinates(-1, 0, 0)
                Case "-Y"
                    Call oUnitVector.SetCoordinates(0, -1, 0)
                Case "-Z"
                    Call oUnitVector.SetCoordinates(0, 0, -1)
            End Select
            Call mat.CreateRotationAtPoint(oUnitVector, oCentreOfRotation, dblAngle1)
            Return mat
        End Function
        ''' <summary>
        ''' Scratch state for the copy loop: oPoint holds the offset of the current copy, and
        ''' oActItemToCopy and oProbePath hold the clone and path passed to
        ''' CopyAnEntityWithAProbePath.
        ''' </summary>
        Dim oPoint As New PWIMATHBOXLib.Point3D
        Dim ovec As New PWIMATHBOXLib.Vector3D
        Dim oActItemToCopy As SylaDor.SequenceItem = Nothing
        Dim oProbePath As PROBEPATHLIB.ProbePath = Nothing
        Private Function RotateProbepath(ByRef oSeqItem As SequenceItem, ByVal oPrPAthCurrent As PROBEPATHLIB.ProbePath, ByVal dblA As Double) As PROBEPATHLIB.ProbePath
            ' Builds a new local probe path from a copy of oPrPAthCurrent, or leaves it empty when
            ' that is Nothing, and transforms it by the shared mat, so the source path is left
            ' unchanged and the rotation must already be in mat.
            Dim oPrPATH As PROBEPATHLIB.ProbePath
            oPrPATH = pi.CreateLocalObject("ProbePathLib.ProbePath")
            If Not oPrPAthCurrent Is Nothing Then
                oPrPAthCurrent.CopyTo(oPrPATH, True)
            End If
            Call oPrPATH.TransformFrom(mat)
            If oSeqItem.IsA(SylaDor.PWI_SequenceItemInterfaceType.pwi_sq_IOrientationPointItem) = True Then
                Call TransformOrientPoint(oSeqItem, mat)
            End If
            Return oPrPATH
        End Function

        Private Function TransformProbepath(ByRef oSeqItem As SequenceItem, ByVal oPrPAthCurrent As PROBEPATHLIB.ProbePath) As PROBEPATHLIB.ProbePath
            ' Same steps as RotateProbepath, but oPrPAthCurrent is copied without a Nothing check,
            ' so an existing path is required.
            Dim oPrPATH As PROBEPATHLIB.ProbePath
            oPrPATH = pi.CreateLocalObject("ProbePathLib.ProbePath")
            oPrPAthCurrent.CopyTo(oPrPATH, True)
            Call oPrPATH.TransformFrom(mat)
            If oSeqItem.IsA(SylaDor.PWI_SequenceItemInterfaceType.pwi_sq_IOrientationPointItem) = True Then
                Call TransformOrientPoint(oSeqItem, mat)
            End If
            Return oPrPATH
        End Function

        ' ------------
        Public Shared Function CreateATransformedCopyOfACNCgroup(ByVal doc As SylaDor.Document, ByVal oCNCGroup As SylaDor.ISurfaceGroup, ByVal oMatrix As pwiCOMGeometry.ITransform) As SylaDor.ISurfaceGroup
            ' Works only from its arguments, not from mat, and adds the new surface-points CNC
            ' group to the document's top-level items rather than to the source group.
            Dim oPcSolidHollow As New PROBEPATHLIB.ProbePath
            oPcSolidHollow = oCNCGroup.CNCProbePath()
            Dim oCNCGp As SylaDor.ISurfaceGroup
            oCNCGp = doc.SequenceItems.AddGroup(SylaDor.PWI_GroupType.pwi_grp_SurfPointsCNC)
            Dim oPP As New PROBEPATHLIB.ProbePath
            ' The source path is copied first, so the transform at the next step moves only the
            ' copy and not the original group's path.
            oPcSolidHollow.CopyTo(oPP, True)

            oPP.TransformFrom(oMatrix)
            ' The returned, attached path replaces oPP.
            oPP = oCNCGp.CopyAndAttachProbePath(oPP)
            ' The coordinate system and surface offset are taken from the source before the path
            ' is updated against the active measure and refreshed.
            oCNCGp.LocalCoordinateSystem = oCNCGroup.LocalCoordinateSystem
            oCNCGp.SurfaceOffset = oCNCGroup.SurfaceOffset
            oCNCGp.UpdateProbePath(doc.ActiveMeasure)
            oCNCGp.RefreshCNCProbePath()
            oCNCGp.Refresh()
            Return oCNCGp
        End Function

        Private Function TranslateProbePath(ByRef oSeqItem As SequenceItem, ByVal oPP As PROBEPATHLIB.ProbePath, ByVal XX As Double, ByVal yy As Double, ByVal zz As Double) As PROBEPATHLIB.ProbePath
            ' Multiaxis configuration items only have their orientation point transformed and get
            ' oPP back unchanged; for other items the caller's path object itself is transformed
            ' in place and returned.
            If oSeqItem.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_MultiaxisConfiguration_ Then
                Call TransformOrientPoint(oSeqItem, mat)
            Else
                Call oPP.TransformFrom(mat)
            End If
            Return oPP
        End Function

        ' ================ SECTION: CANCEL AND EXIT OPTIONS, DISPLAY FORM AGAIN ================
        Private Sub btnExit_Click()
        End Sub

        ''' <summary>
        ''' Re-applies frame visibility for the current mode; unlike Load, Rotation retitles Frame2
        ''' "About" and shows both frames.
        ''' </summary>
        Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
            Select Case Combo3.Text
                Case "Translation"
                    Frame1.Visible = False
                    Frame2.Visible = True
                Case "Rotation"
                    Frame2.Text = "About"
                    Frame2.Visible = True
                    Frame1.Visible = True
                Case "Rotation then Translation", "Translation then Rotation"
                    Frame1.Visible = True
                    Frame2.Visible = True
                Case "Reflection"
            End Select
        End Sub

        ' ================ SECTION: PROCESS ================

        Private Sub SetCloneName(ByRef originalItem As SylaDor.SequenceItem, ByVal copyNumber As Integer, ByRef cloneItem As SylaDor.SequenceItem)
            ' The copy number follows a hyphen, so "Circle1" at copy 3 becomes "Circle1-3"; the
            ' item is refreshed after renaming.
            cloneItem.Name = originalItem.Name & "-" & copyNumber
            cloneItem.Refresh()
        End Sub

        Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
            ' The form stays hidden while copying and is shown again on every return path below.
            Me.Hide()
            If pi.YearNumber < iMinimumSylaDorVersion Then
                System.Windows.Forms.MessageBox.Show("This application runs with SylaDor " & iMinimumSylaDorVersion & " or later", "Version Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Show()
                Return
            End If
            If pi.ActiveDocument Is Nothing Then
                MessageBox.Show("No document, nothing to copy.")
                Me.Show()
                Exit Sub
            End If
            ' 1st = active doc
            doc = pi.ActiveDocument
            ' 2nd = active selected entities
            Dim col As New Collection
            Dim oSeqItem As SylaDor.SequenceItem = Nothing
            ' Each selected name is looked up again where BuildList listed it: in the active group,
            ' or else in the document's top-level items.
            For Each itmText As String In ListBox1.SelectedItems
                If doc.ActiveGroup Is Nothing Then
                    oSeqItem = doc.SequenceItems.Item(itmText)
                Else
                    oSeqItem = doc.ActiveGroup.SequenceItems.Item(itmText)
                End If
                col.Add(oSeqItem)
            Next
            ' With nothing selected, no copies are made and the form simply reappears.
            If Not col.Count = 0 Then
                ' Val reads the leading number and Int drops the fraction, so "3.7" gives 3
                ' copies, and text with no leading number gives 0, which makes the loop below run
                ' zero times.
                Dim Nn As Double = Int(Val(Text2.Text))
                Dim dblA As Double = 0
                Try
                    ' The text is converted implicitly to Double; text that cannot convert throws,
                    ' and the handler resets the field to "0.0" and returns.
                    dblA = Text3.Text
                Catch
                    MessageBox.Show("Type in a valid value.")
                    Text3.Text = "0.0"
                    Me.Show()
                    Exit Sub
                End Try

                Dim oTarget As IGeometricGroup = Nothing
                Dim i As Integer
                ' Each copy is offset by its number times the per-copy inputs: with Text1_0 = 10
                ' and an angle of 15, copy 3 is shifted 30 along X and rotated by 45.
                For i = 1 To Nn
                    For Each oSeqItem In col
                        'setting global object as new with each loop iteration, so as not to concatenate the object's translation with itself
                        mat = New PWIMATHBOXLib.Transform
                        Dim dblX As Double = i * Val(Text1_0.Text)
                        Dim dblY As Double = i * Val(Text1_1.Text)
                        Dim dblZ As Double = i * Val(Text1_2.Text)
                        Dim dblDeltaA As Double = i * dblA
                        ' Both branches overwrite the shared point with this copy's offset, which
                        ' is (0, 0, 0) when all three offsets are zero.
                        If dblX <> 0 Or dblY <> 0 Or dblZ <> 0 Then
                            Call oPoint.SetCoordinates(dblX, dblY, dblZ)
                        Else
                            Call oPoint.SetCoordinates(0, 0, 0)
                        End If
                        If oSeqItem Is Nothing Then MessageBox.Show("Select an item or check 'All Items'") : Me.Show() : Exit Sub
                        ' mat is rebuilt from this offset, this angle and this item before the
                        ' dispatch, and every branch below uses it.
                        mat = BuildTransform(oPoint, dblDeltaA, oSeqItem, True)
                        Select Case oSeqItem.ItemType
                            Case SylaDor.PWI_EntityItemType.pwi_ent_IntermediateProbePath_, PWI_EntityItemType.pwi_ent_MultiaxisConfiguration_, PWI_EntityItemType.pwi_ent_CollisionFreeLink_
                                ' The clone is notified and refreshed before its CNC probe path is
                                ' read and passed on.
                                oActItemToCopy = oSeqItem.Clone()
                                oActItemToCopy.NotifyContentsChange()
                                oActItemToCopy.RefreshCNCProbePath()
                                oActItemToCopy.Refresh()
                                ' The orientation vectors are lost after moving an MCI via a probe path. For second and more clones, such loss results in probepaths-jump to previous position.
                                ' in order to avoid this, the orientation vectors are saved (copied) and used above for all subsequent clones
                                oProbePath = oActItemToCopy.CNCProbePath
                                SetCloneName(oSeqItem, i, oActItemToCopy)
                                CopyAnEntityWithAProbePath(oActItemToCopy, oProbePath, oPoint, ovec, dblDeltaA)
                            Case PWI_EntityItemType.pwi_grp_SurfPointsCNC_
                                ' CNC surface groups are not cloned; a new group carrying a
                                ' transformed copy of the probe path is built and then renamed.
                                Dim oCNCGroupExtrusion As SylaDor.ISurfaceGroup


                                oCNCGroupExtrusion = oSeqItem
                                Dim oNewGp As SylaDor.ISurfaceGroup = CreateATransformedCopyOfACNCgroup(doc, oCNCGroupExtrusion, mat)
                                SetCloneName(oSeqItem, i, oNewGp)
                                Try
                                    TransformOrientPoint(oNewGp, mat)
                                Catch ex As System.Exception
                                    ' not concerned with not being able to transform an orientation point with no entities
                                End Try
                            Case PWI_EntityItemType.pwi_grp_SectionCNC_
                                ' CNC sections are cloned and passed on with their probe path,
                                ' without the refresh given to probe-path entities.
                                oActItemToCopy = oSeqItem.Clone()
                                oProbePath = oActItemToCopy.CNCProbePath
                                SetCloneName(oSeqItem, i, oActItemToCopy)
                                CopyAnEntityWithAProbePath(oActItemToCopy, oProbePath, oPoint, ovec, dblDeltaA)
                            Case PWI_EntityItemType.pwi_grp_GeometricGroup_
                                oTarget = oSeqItem
                                Dim oGr As SylaDor.GeometricGroup
                                oGr = oTarget.Clone()
                                SetCloneName(oSeqItem, i, oGr)

                                bGroupCopied = True

                                ' Children of the clone are matched by 1-based position to the
                                ' original group's children, so each child gets its original's
                                ' name plus the copy suffix; the clone group becomes the active
                                ' group and each child the active item before it is passed on.
                                Dim iTargIndex As Integer = 1

                                For Each oDocItem As SylaDor.ISequenceItem In oGr.SequenceItems
                                    SetCloneName(oTarget.SequenceItems.Item(iTargIndex), i, oDocItem)

                                    iTargIndex += 1
                                    doc.ActiveGroup = oGr
                                    doc.ActiveItem = oDocItem

                                    If oDocItem.CNCProbePath Is Nothing = False Then
                                        oProbePath = oDocItem.CNCProbePath
                                    Else
                                        oProbePath = Nothing
                                    End If
                                    CopyAnEntityWithAProbePath(oDocItem, oProbePath, oPoint, ovec, dblDeltaA)
                                Next

                                ' Afterwards no group is active and the original item is active
                                ' again, so a later list refresh shows top-level items.
                                bGroupCopied = False
                                doc.ActiveGroup = Nothing
                                doc.ActiveItem = oSeqItem

                            Case Else
                                ' Only geometric items are copied here; items of any other type
                                ' pass through without a copy.
                                If oSeqItem.IsA(SylaDor.PWI_SequenceItemInterfaceType.pwi_sq_IGeometricItem) Then
                                    If Not bGroupCopied Then
                                        oActItemToCopy = oSeqItem.Clone()
                                        SetCloneName(oSeqItem, i, oActItemToCopy)
                                        ' The clone is updated against the active measure and
                                        ' refreshed before its probe path is read below.
                                        oActItemToCopy.UpdateProbePath(doc.ActiveMeasure)
                                        oActItemToCopy.Refresh()
                                    Else
                                        oActItemToCopy = oSeqItem
                                    End If

                                    If oActItemToCopy.CNCProbePath Is Nothing = False Then
                                        oProbePath = oActItemToCopy.CNCProbePath
                                    Else
                                        oProbePath = Nothing
                                    End If

                                    doc.ActiveItem = oActItemToCopy
                                    CopyAnEntityWithAProbePath(oActItemToCopy, oProbePath, oPoint, ovec, dblDeltaA)
                                End If
                        End Select
                    Next
                Next
                ' CheckBox1 is cleared only after a run that had a selection.
                Me.CheckBox1.Checked = False
            End If
            Me.Show()

        End Sub

        ' after pressing cancel now Show() does not return form
        Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
            ' The form is hidden rather than closed, so the form and its list survive a later
            ' Show; the document reference is dropped and a collection is forced.
            Me.Hide()
            doc = Nothing
            System.GC.Collect()
        End Sub

        Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
            ' Rebuilds the list for the current active document, clearing it first because
            ' BuildList only appends.
            If pi.ActiveDocument Is Nothing Then
                MessageBox.Show("No document, nothing to copy.")
                Exit Sub
            End If
            Me.ListBox1.Items.Clear()
            doc = pi.ActiveDocument
            BuildList(doc)
        End Sub

    End Class
