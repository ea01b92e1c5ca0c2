' Reads the nominal geometry of the measured document into the tubing form. LoadNominals picks the
' geometric group at sequence position 3 or 4. It first calls DownloadNominals, so every geometric
' item in an original or destructed state gets nominals from the active measure. It then walks the
' group's features: cylinders are counted, named and their diameters averaged, planes only have
' nominals switched on, and intersection points are counted, named and, when their nominals were
' already on, added as rows of ListISO. The point loaders and AddAPointLine fill the same ListISO
' columns, and CalculateValues recomputes the list after each loaded point row.
Imports PWIMATHBOXLib
Imports SylaDor
Imports System.Runtime.InteropServices

Partial Public Class frmTubing
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when at least one probed or laser-scanned cylinder was seen. It returns
    ''' False both when neither sequence item 3 nor 4 is a geometric group and when the group holds
    ''' no cylinder.
    ''' </summary>
    Private Function LoadNominals() As Boolean

        Dim bCylinderFound = False
        Dim dblTotalDiam As Double = 0.0

        Dim oParentGroupSeqItem As SylaDor.SequenceItem = Nothing
        Dim oFeat As SylaDor.SequenceItem = Nothing

        ' The table button is disabled and the point list emptied before any rows are rebuilt from
        ' the document's points.
        ButCreerTable.Enabled = False
        ListISO.Items.Clear()

        ' The geometric group is looked for only at sequence positions 3 and 4, with 3 taking
        ' precedence; the chosen index is kept in the class-level iGroup field.
        If DOC.SequenceItems.Item(3).ItemType = SylaDor.PWI_EntityItemType.pwi_grp_GeometricGroup_ Then
            iGroup = 3
        ElseIf DOC.SequenceItems.Item(4).ItemType = SylaDor.PWI_EntityItemType.pwi_grp_GeometricGroup_ Then
            iGroup = 4
        Else
            MessageBox.Show("Cannot find a Geometric group.")
            Return bCylinderFound
        End If


        Try
            If Not (DOC.SequenceItems.Item(iGroup) Is Nothing) Then
                oParentGroupSeqItem = DOC.SequenceItems.Item(iGroup)
            End If
        Catch ex As Exception
            ' Any exception while reading the group ends the whole application through End, not
            ' just this load.
            MessageBox.Show("Load a measured document")
            End
        End Try

        ' If a new document is created, the nominals exist but the modified flag is not activated
        ' (probably a bug from PI) so I force the download
        DownloadNominals()

        ' DOC.ActiveGroup and DOC.ActiveItem are pointed at the group and each feature before
        ' nominals are set up from DOC.ActiveMeasure; the group is released again after the loop.
        If oParentGroupSeqItem.ItemType = PWI_EntityItemType.pwi_grp_GeometricGroup_ Then
            DOC.ActiveGroup = oParentGroupSeqItem
            For Each oFeat In DOC.ActiveGroup.SequenceItems


                DOC.ActiveItem = oFeat
                IsMeasured(oFeat)
                Select Case (oFeat.ItemType)
                    Case PWI_EntityItemType.pwi_ent_Feat_Cylinder_
                        iNumberOfCylinders += 1
                        CylItm = oFeat
                        sCylinderNames.Add(CylItm.Name)
                        ' Nominals are copied from the active measure only when they were off, so
                        ' existing nominals are left as they are. The diameter is added to the sum
                        ' either way.
                        If (CylItm.UseNominals = False) Then
                            CylItm.UseNominals = True
                            CylItm.SetupNominalsFromMeasure(DOC.ActiveMeasure)
                        End If
                        dblTotalDiam += GetDiameterOfACylinder(CylItm)
                        bCylinderFound = True
                    Case PWI_EntityItemType.pwi_ent_LaserScannedCylinder_
                        iNumberOfCylinders += 1
                        CylItm_Scanned = oFeat
                        bCylinderFound = True

                        sCylinderNames.Add(CylItm_Scanned.Name)

                        If (CylItm_Scanned.UseNominals = False) Then
                            CylItm_Scanned.UseNominals = True
                            CylItm_Scanned.SetupNominalsFromMeasure(DOC.ActiveMeasure)
                        End If
                        dblTotalDiam += GetDiameterOfACylinder(CylItm_Scanned)
                    Case PWI_EntityItemType.pwi_ent_Plane_Probed_
                        PlaItmProbed = oFeat
                        If (PlaItmProbed.UseNominals = False) Then
                            PlaItmProbed.UseNominals = True
                            PlaItmProbed.SetupNominalsFromMeasure(DOC.ActiveMeasure)
                        End If

                    Case PWI_EntityItemType.pwi_ent_LaserScannedPatch_
                        PlaItmScanned = oFeat
                        If (PlaItmScanned.UseNominals = False) Then
                            PlaItmScanned.UseNominals = True
                            PlaItmScanned.SetupNominalsFromMeasure(DOC.ActiveMeasure)
                        End If

                    ' Each intersection point raises the running point index. A point whose
                    ' nominals were off is only switched on and set up here, while a point already
                    ' using nominals is added as a row of ListISO.
                    Case PWI_EntityItemType.pwi_ent_Point_InterPlaneLine_
                        PtItmLine = oFeat
                        iNumberOfIntersectionPoints = iNumberOfIntersectionPoints + 1
                        sPointsNames.Add(PtItmLine.Name)
                        If (PtItmLine.UseNominals = False) Then
                            PtItmLine.UseNominals = True
                            PtItmLine.SetupNominalsFromMeasure(DOC.ActiveMeasure)
                        Else
                            LoadDataFromAPoint_IntersectionPlaneLine(iNumberOfIntersectionPoints, PtItmLine)
                        End If
                    Case PWI_EntityItemType.pwi_ent_Point_Inter2Lines3D_
                        PtItm = oFeat
                        iNumberOfIntersectionPoints = iNumberOfIntersectionPoints + 1
                        sPointsNames.Add(PtItm.Name)

                        If (PtItm.UseNominals = False) Then
                            PtItm.UseNominals = True
                            PtItm.SetupNominalsFromMeasure(DOC.ActiveMeasure)
                        Else
                            LoadDataFromAPoint_IntersectionTwo3DLines(iNumberOfIntersectionPoints, PtItm)
                        End If
                End Select
            Next oFeat
            DOC.ActiveGroup = Nothing
        End If
        TxtNbLongueursDroites.Text = iNumberOfCylinders
        ' The count is used as a Boolean, so a zero count skips the average and avoids dividing by
        ' zero. For example, diameters 25.4 and 25.6 give 51.0 / 2 = 25.5, which is shown rounded
        ' to one decimal.
        If iNumberOfCylinders Then
            TxtDiamTube.Text = Math.Round(dblTotalDiam / iNumberOfCylinders, 1)
        End If

        Button1.Enabled = True
        YBC2Excel.Enabled = True
        Me.Refresh()

        Return bCylinderFound
    End Function

    ''' <summary>
    ''' The label number is the row count before adding, so the third row becomes point 3. After X,
    ''' Y and Z come three blanks, the constant radius from TxtRayonConstant and three more blanks,
    ''' giving the same column count as the plane-line loader.
    ''' </summary>
    Private Sub LoadDataFromAPoint_IntersectionTwo3DLines(ByVal i As Integer, ByVal oPoint As Point_Inter2Lines3D)
        Try
            Dim TargetPoint As ListViewItem
            TargetPoint = ListISO.Items.Add(Lang_PWI_PointN.Replace("<Name>", ListISO.Items.Count + 1))
            TargetPoint.SubItems.Add(fm(oPoint.PropertyPoint(PWI_PointProperty.pwi_X)))
            TargetPoint.SubItems.Add(fm(oPoint.PropertyPoint(PWI_PointProperty.pwi_Y)))
            TargetPoint.SubItems.Add(fm(oPoint.PropertyPoint(PWI_PointProperty.pwi_Z)))
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add(TxtRayonConstant.Text)
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
            ' The list's derived columns are recomputed after each added row; any failure while
            ' building the row or calculating is reported in a message box.
            CalculateValues(ListISO, 1, 4, True)
        Catch ex As Exception
            MessageBox.Show(Lang_Msg_InputDataError & vbCrLf & Lang_Msg_Error2 & "= " & ex.Message, Lang_Msg_Error2, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub



    ''' <summary>
    ''' Only X comes from oPoint3d; Y and Z are taken from whatever TxtY and TxtZ already hold. The
    ''' row's position decides its trailing columns: with TxtNbLongueursDroites at 3, row 1 is the
    ''' first point, rows 2 and 3 are middle points, and row 4 (3 + 1) is the last point.
    ''' </summary>
    Sub AddAPointLine(ByVal oPoint3d As PWIMATHBOXLib.Point3D)

        Dim TargetPoint As ListViewItem
        TxtX.Text = oPoint3d.X.ToString
        TargetPoint = ListISO.Items.Add(Lang_PWI_PointN.Replace("<Name>", ListISO.Items.Count + 1))
        TargetPoint.SubItems.Add(TxtX.Text)
        TargetPoint.SubItems.Add(TxtY.Text)
        TargetPoint.SubItems.Add(TxtZ.Text)


        If ListISO.Items.Count = 1 Then  ' first point
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
        ElseIf ListISO.Items.Count = dblConvert(TxtNbLongueursDroites.Text) + 1 Then  ' last point
            TargetPoint.SubItems.Add("0.0")
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
        Else  ' middle point
            ' Middle points get zero in the first two trailing columns and the constant radius in
            ' the third.
            TargetPoint.SubItems.Add("0.0") ' dRayon
            TargetPoint.SubItems.Add("0.0") 'dAX
            TargetPoint.SubItems.Add(TxtRayonConstant.Text)
        End If

    End Sub

    ''' <summary>
    ''' Builds the same row layout as the two-3D-lines loader, except that coordinates are rounded
    ''' to two decimals with FormatNumber and the radius column is left blank along with the others.
    ''' </summary>
    Private Sub LoadDataFromAPoint_IntersectionPlaneLine(ByVal i As Integer, ByVal oPoint As SylaDor.Point_InterPlaneLine)

        Try
            Dim TargetPoint As ListViewItem
            TargetPoint = ListISO.Items.Add(Lang_PWI_PointN.Replace("<Name>", ListISO.Items.Count + 1))
            TargetPoint.SubItems.Add(FormatNumber(oPoint.PropertyPoint(PWI_PointProperty.pwi_X), 2))
            TargetPoint.SubItems.Add(FormatNumber(oPoint.PropertyPoint(PWI_PointProperty.pwi_Y), 2))
            TargetPoint.SubItems.Add(FormatNumber(oPoint.PropertyPoint(PWI_PointProperty.pwi_Z), 2))
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
            TargetPoint.SubItems.Add("")
            CalculateValues(ListISO, 1, 4, True)
        Catch ex As Exception
            MessageBox.Show(Lang_Msg_InputDataError & vbCrLf & Lang_Msg_Error2 & "= " & ex.Message, Lang_Msg_Error2, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub YBC2Excel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YBC2Excel.Click
        ' Passes the class-level oYBC to FillInYBCArray.
        FillInYBCArray(oYBC)
    End Sub

    Private Sub chkScan_CheckedChanged_1(sender As Object, e As EventArgs) Handles chkScan.CheckedChanged

        ' blnScanned stores the choice for other code in the class, and the button image switches
        ' between the scanned and probed cylinder icons.
        If chkScan.Checked = True Then
            ButCreateSylaDorTree.Image = My.Resources.Images.CylScan
            blnScanned = True
        Else
            ButCreateSylaDorTree.Image = My.Resources.Images.CylProb32
            blnScanned = False
        End If
    End Sub

    ''' <summary>
    ''' Makes sure the nominals are in the document for preparing measurements.
    ''' </summary>

    Public Sub DownloadNominals()
        ' Walks every top-level item, not only the group at iGroup, so all geometric groups get
        ' their nominals. DOC.ActiveItem and DOC.ActiveGroup are left on the last items visited.
        For Each oSeqItem In DOC.SequenceItems

            ' Open the ActiveItem for nominal items
            DOC.ActiveItem = oSeqItem

            If oSeqItem.ItemType = PWI_EntityItemType.pwi_grp_GeometricGroup_ Then
                DOC.ActiveGroup = oSeqItem
                ' GROUP is a class-level field, so after this loop it refers to the last geometric
                ' group in the document.
                GROUP = CType(DOC.ActiveGroup, GeometricGroup)
                For Each oFeat As ISequenceItem In GROUP.SequenceItems

                    ' Activate the ActiveItem for nominal items
                    DOC.ActiveItem = oFeat

                    ' Check if it's a Point or Feat
                    If oFeat.InterfaceType = SylaDor.PWI_SequenceItemInterfaceType.pwi_sq_IGeometricItem Then

                        ' Get the state of the item
                        Dim oMeasureState As PWI_MeasureState = oFeat.MeasureState(DOC.ActiveMeasure)

                        ' Nominals are set up for original or destructed items
                        Dim oStateSpecialCase As PWI_MeasureState = PWI_MeasureState.pwi_meas_Destructed

                        ' Items in any other measure state keep their current nominals.
                        Select Case oMeasureState
                            Case PWI_MeasureState.pwi_meas_Original, oStateSpecialCase

                                'First use a function to set the nominals True

                                UseNominalsEqualTrue(oFeat)

                                'Then download the nominals

                                oFeat.SetupNominalsFromMeasure(DOC.ActiveMeasure)

                        End Select

                    End If

                Next
            End If
        Next

    End Sub

End Class
