' Builds and reads tube-bending measurement items in the active SylaDor document. btnUsePWI_Click
' binds the active document and makes sure a bend radius is set. It then calls
' CheckCreateIntersectionpoints, which finds or creates intersection points between consecutive
' planes, patches and cylinder axes in the geometric group; those points feed a best-fit alignment
' when the document has none. CreateYBCItems2Sc adds, for each segment, Y distance, B plane-angle
' and C axis-angle items named "Y", "B" or "C" plus Str of a 1-based index, and FillInYBCArray
' later finds them by those names and reads their measured values into an array for Excel or CSV
' export. The steps share form state: DOC, its active group, oYBC, oAuxiliaryGroup,
' iNumberOfCylinders and dictPairOfItems.
Partial Public Class frmTubing
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "PWI export"
    ''' <summary>
    ''' Reads back the measured values of the items named "Y", "B" and "C" followed by Str(i), for
    ''' cylinders 1 to iNumberOfCylinders. Str gives positive numbers a leading space, so i = 1
    ''' looks up "Y 1", the name CreateYBCItems2Sc gives for k = 0. Row i - 1 holds Y in column 0, B
    ''' in column 1 and C in column 2.
    ''' </summary>
    Private Sub FillInYBCArray(oGr As SylaDor.GeometricGroup)
        ' Bounds are upper indices, so the array has iNumberOfCylinders + 1 rows and 3 columns;
        ' the loop fills rows 0 to iNumberOfCylinders - 1 and the last row stays at zeros.
        Dim valList(iNumberOfCylinders, 2) As Double
        Dim oYMet As SylaDor.Meas_Distance2Points = Nothing
        Dim oBMet As SylaDor.Meas_Angle2Planes = Nothing
        Dim oCMet As SylaDor.Meas_Angle2Lines = Nothing
        Dim i As Integer = 0

        For i = 1 To iNumberOfCylinders
            oYMet = CType(DOC.SequenceItems([String].Concat("Y", Str(i))), SylaDor.Meas_Distance2Points)
            oBMet = CType(DOC.SequenceItems([String].Concat("B", Str(i))), SylaDor.Meas_Angle2Planes)
            oCMet = CType(DOC.SequenceItems([String].Concat("C", Str(i))), SylaDor.Meas_Angle2Lines)

            ' Each read has its own Try, so one read that throws leaves only that cell at its
            ' default of 0 and the rest of the row is still filled.
            Try
                valList(i - 1, 0) = oYMet.PropertyDistance.Measured(DOC.ActiveMeasure)
            Catch
            End Try
            Try
                valList(i - 1, 1) = oBMet.PropertyAngle.Measured(DOC.ActiveMeasure)
            Catch
            End Try
            Try
                valList(i - 1, 2) = oCMet.PropertyAngle.Measured(DOC.ActiveMeasure)
            Catch
            End Try
        Next i

        Dim oExcel As New ExportToExcel_EB
        Try
            oExcel.Init()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Dim SystemCultureName As String = System.Threading.Thread.CurrentThread.CurrentCulture.DisplayName
        Try
            ' After the For loop ends, i is one past its upper bound, so i - 1 equals
            ' iNumberOfCylinders; with 4 cylinders this passes 4 and 3.
            oExcel.WriteArray(valList, i - 1, 3)
        Catch
            ' No Excel, try to create a file.
            MessageBox.Show("Cannot start Excel, writing to a CSV file instead.")
        End Try

        ' The CSV file is written after the Excel attempt whether or not that attempt threw, to
        ' the name taken from the dialog.
        Me.SaveFileDialog.FileName = ""
        SaveFileDialog.Filter = "CSV files (.csv) |*.csv"
        SaveFileDialog.ShowDialog()
        Dim SFile As String = SaveFileDialog.FileName
        oExcel.WriteDoubles2CSV(valList, SFile)
        oExcel = Nothing
    End Sub

    ''' <summary>
    ''' Adds to oYBC the point obtained by projecting oFeaturePoint onto oFeatureLine, using nominal
    ''' values; Refresh makes the item compute from its new references before it is returned.
    ''' </summary>
    Private Function PointProjectedOnLine(oFeatureLine As SylaDor.Feature, oFeaturePoint As SylaDor.Feature) As SylaDor.Point_ProjectedOnLine
        Dim oProjPoint As SylaDor.Point_ProjectedOnLine
        oProjPoint = oYBC.SequenceItems.AddGeometricItem(SylaDor.PWI_GeometricItemType.pwi_ent_Point_ProjectedOnLine)
        oProjPoint.ReferenceLine.Feature = oFeatureLine
        oProjPoint.ReferencePoint.Feature = oFeaturePoint
        oProjPoint.PropertyPoint.UseNominals = True
        oProjPoint.Refresh()
        Return oProjPoint
    End Function

    ''' <summary>
    ''' Adds to oYBC the intersection of the two lines' features projected into oLine1's reference
    ''' plane; oLine2's plane is not used. If setting a reference throws, the remaining references
    ''' are skipped, but the item is still refreshed, returned and left in the group.
    ''' </summary>
    Private Function IntersectionPoint2D(oLine1 As SylaDor.Line_WithOffsetPoint, oLine2 As SylaDor.Line_WithOffsetPoint) As SylaDor.Point_Inter2LinesProjected
        Dim oInterPoint As SylaDor.Point_Inter2LinesProjected = oYBC.SequenceItems.AddGeometricItem(SylaDor.PWI_GeometricItemType.pwi_ent_Point_Inter2LinesProjected)
        oInterPoint.PropertyPoint.UseNominals = True
        Try
            oInterPoint.ReferencePlane.Feature = oLine1.ReferencePlane.Feature
            oInterPoint.ReferenceLine1.Feature = oLine1.FeatureLine
            oInterPoint.ReferenceLine2.Feature = oLine2.FeatureLine
        Catch
        End Try
        oInterPoint.Refresh()
        Return oInterPoint
    End Function

    ''' <summary>
    ''' Resolves a sequence item name to its point feature for three point kinds: plane-line
    ''' intersections, 3D line-line intersections and points projected on a line. Any other item
    ''' type gives Nothing.
    ''' </summary>
    Private Function GetFeaturePoint(sPoint As String) As SylaDor.Feature
        Dim oSeqItem As SylaDor.SequenceItem = Nothing
        Dim oPoint As SylaDor.Feature = Nothing
        oSeqItem = DOC.SequenceItems(sPoint)
        Select Case oSeqItem.ItemType
            Case SylaDor.PWI_EntityItemType.pwi_ent_Point_InterPlaneLine_
                oPoint = CType(oSeqItem, SylaDor.Point_InterPlaneLine).FeaturePoint
            Case SylaDor.PWI_EntityItemType.pwi_ent_Point_Inter2Lines3D_
                oPoint = CType(oSeqItem, SylaDor.Point_Inter2Lines3D).FeaturePoint
            Case SylaDor.PWI_EntityItemType.pwi_ent_Point_ProjectedOnLine_
                oPoint = CType(oSeqItem, SylaDor.Point_ProjectedOnLine).FeaturePoint
        End Select
        Return oPoint
    End Function
    ''' <summary>
    ''' Adds to oYBC a line defined by two link offsets. Each offset is tied to one of the named
    ''' points, which GetFeaturePoint resolves, and is offset by the bend radius parsed from
    ''' TxtRayonConstant.
    ''' </summary>
    Private Function CreateOffsetLine(sPoint1 As String, sPoint2 As String) As SylaDor.Line_WithOffsetPoint
        Dim oLineCenter As SylaDor.Line_WithOffsetPoint
        Dim oFeaturePoint1 As SylaDor.Feature = Nothing
        Dim oFeaturePoint2 As SylaDor.Feature = Nothing
        oLineCenter = oYBC.SequenceItems.AddGeometricItem(SylaDor.PWI_GeometricItemType.pwi_ent_Line_WithOffsetPoints)
        ' Count must be set to 2 before Item(1) and Item(2) exist; the offsets are indexed from 1.
        oLineCenter.ParameterCompositeOffsets.Offsets.Count = 2
        oFeaturePoint1 = GetFeaturePoint(sPoint1)
        oFeaturePoint2 = GetFeaturePoint(sPoint2)
        With oLineCenter.ParameterCompositeOffsets.Offsets.Item(1)
            .CompositeOffsetType = SylaDor.PWI_CompositeOffsetType.pwi_LINK
            .Offset = dblConvert(TxtRayonConstant.Text)
        End With
        oLineCenter.ParameterCompositeOffsets.Offsets.Item(1).Link.Feature = oFeaturePoint1
        With oLineCenter.ParameterCompositeOffsets.Offsets.Item(2)
            .CompositeOffsetType = SylaDor.PWI_CompositeOffsetType.pwi_LINK
            .Offset = dblConvert(TxtRayonConstant.Text)
        End With
        oLineCenter.ParameterCompositeOffsets.Offsets.Item(2).Link.Feature = oFeaturePoint2
        oLineCenter.Refresh()
        Return oLineCenter
    End Function
    ''' <summary>
    ''' Adds the Y, B and C items for segment k (0-based) between oCyl1 and the next cylinder oCyl2,
    ''' and names them with index k + 1. Calls must run in order k = 0, 1, 2 and so on, because for
    ''' k &gt; 0 the reference plane is the "B_Plane" item the previous call created.
    ''' </summary>
    Sub CreateYBCItems2Sc(oCyl1 As SylaDor.LaserScannedCylinder, oCyl2 As SylaDor.LaserScannedCylinder, ByVal k As Integer)
        Dim oMetYDist As SylaDor.Meas_Distance2Points
        Dim oMetBAng As SylaDor.Meas_Angle2Planes = Nothing
        Dim oMetCAng As SylaDor.Meas_Angle2Lines
        Dim oPlaneNomB As SylaDor.Plane_LineVector
        Dim oPlaneB As SylaDor.Plane_LineVector
        Dim oNomPt1 As SylaDor.NominalPoint
        Dim oNomPt2 As SylaDor.NominalPoint

        ' New point at base of cylinder
        oNomPt1 = CType(oAuxiliaryGroup.SequenceItems.AddItem(SylaDor.PWI_EntityItemType.pwi_ent_NominalPoint_), SylaDor.NominalPoint)
        ' Two nominal points in oAuxiliaryGroup mark the base and the far end of the cylinder's
        ' axis; the Y item measures the distance between them.
        oNomPt1.Name = oCyl1.Name & "_BasePoint"
        oNomPt1.ParameterPoint.Point = oCyl1.ParameterBasePoint.Point
        oNomPt2 = CType(oAuxiliaryGroup.SequenceItems.AddItem(SylaDor.PWI_EntityItemType.pwi_ent_NominalPoint_), SylaDor.NominalPoint)
        oNomPt2.Name = oCyl1.Name & "_TopPoint"
        ' The top point is base + height × measured direction, coordinate by coordinate. Example:
        ' base (10, 0, 0), height 50 and direction (0, 0, 1) give (10, 0, 50), so with a unit
        ' direction Y equals the cylinder height.
        oNomPt2.ParameterPoint.Point.SetCoordinates(oCyl1.ParameterBasePoint.Point.X + oCyl1.ParameterHeight.Value * oCyl1.PropertyDirection.Measured(0, DOC.ActiveMeasure), oCyl1.ParameterBasePoint.Point.Y + oCyl1.ParameterHeight.Value * oCyl1.PropertyDirection.Measured(1, DOC.ActiveMeasure), oCyl1.ParameterBasePoint.Point.Z + oCyl1.ParameterHeight.Value * oCyl1.PropertyDirection.Measured(2, DOC.ActiveMeasure))

        oMetYDist = CType(oYBC.SequenceItems.AddItem(SylaDor.PWI_EntityItemType.pwi_ent_Meas_Distance2Points_), SylaDor.Meas_Distance2Points)
        oMetYDist.Name = [String].Concat("Y", Str(k + 1))
        oMetYDist.ReferencePoint1.Feature = oNomPt1.FeaturePoint
        oMetYDist.ReferencePoint2.Feature = oNomPt2.FeaturePoint
        Try
            ' Nominals are taken from the measure where possible; if that throws, the error is
            ' ignored and the item keeps the nominal it already had.
            oMetYDist.SetupNominalsFromMeasure(Nothing)
        Catch
        End Try

        oMetYDist.PropertyDistance.OutputToReport = True

        ' The first segment has no earlier bend plane, so one is built from the first axis and the
        ' last of the possible reference vectors. It is named with Str(0), giving "B_Plane 0", and
        ' moved into oAuxiliaryGroup like the other construction planes.
        If k = 0 Then ' First plane B1 is the YBC plane at the top of the first cylinder
            oPlaneB = oYBC.SequenceItems.AddItem(SylaDor.PWI_EntityItemType.pwi_ent_Plane_LineVector_)
            oPlaneB.ReferenceLine.Feature = oCyl1.FeatureAxis
            oPlaneB.ReferenceVector.Feature = oPlaneB.ReferenceVector.PossibleFeatures(oPlaneB.ReferenceVector.PossibleFeatures.Count)
            oPlaneB.Name = [String].Concat("B_Plane", Str(k))
            oPlaneB.PropertyNormalVector.OutputToReport = False
            oPlaneB.Refresh()
            oPlaneB.Move(-1, oAuxiliaryGroup)
        Else 'in loop, is already defined
            ' For k > 0 this fetches "B_Plane" & Str(k), which the call for k - 1 created as its
            ' oPlaneNomB.
            oPlaneB = DOC.SequenceItems([String].Concat("B_Plane", Str(k)))
        End If

        ' New B plane through the axes of both cylinders
        oPlaneNomB = oYBC.SequenceItems.AddItem(SylaDor.PWI_EntityItemType.pwi_ent_Plane_LineVector_)
        oPlaneNomB.ReferenceLine.Feature = oCyl1.FeatureAxis
        oPlaneNomB.ReferenceVector.Feature = oCyl2.FeatureAxis
        oPlaneNomB.Name = [String].Concat("B_Plane", Str(k + 1))
        oPlaneNomB.PropertyNormalVector.OutputToReport = False
        oPlaneNomB.Refresh()
        oPlaneNomB.Move(-1, oAuxiliaryGroup)

        oMetBAng = CType(oYBC.SequenceItems.AddItem(SylaDor.PWI_EntityItemType.pwi_ent_Meas_Angle2Planes_), SylaDor.Meas_Angle2Planes)
        ' When oPlaneB is Nothing, both references of B point to the new plane.
        If oPlaneB Is Nothing Then oPlaneB = oPlaneNomB
        oMetBAng.ReferencePlane1.Feature = oPlaneB.FeaturePlane
        oMetBAng.ReferencePlane2.Feature = oPlaneNomB.FeaturePlane
        oMetBAng.Name = [String].Concat("B", Str(k + 1))

        ' B is the angle between consecutive bend planes, so the first segment's nominal is forced
        ' to 0. Later segments take their nominals from the measure and fall back to 0 if that
        ' throws.
        If k <> 0 Then 'When the index in one: it's the theoretical reference and so the angle B is equal to 0
            Try
                oMetBAng.SetupNominalsFromMeasure(Nothing)
            Catch
                oMetBAng.PropertyAngle.Nominal = 0
            End Try
        Else
            oMetBAng.PropertyAngle.Nominal = 0
        End If
        oMetBAng.PropertyAngle.OutputToReport = True

        ' C is the angle between the two cylinder axes, measured in the plane that contains both;
        ' its nominal falls back to 0 when it can't be taken from the measure.
        oMetCAng = CType(oYBC.SequenceItems.AddItem(SylaDor.PWI_EntityItemType.pwi_ent_Meas_Angle2Lines_), SylaDor.Meas_Angle2Lines)
        oMetCAng.ReferenceLine1.Feature = oCyl1.FeatureAxis
        oMetCAng.ReferenceLine2.Feature = oCyl2.FeatureAxis
        oMetCAng.ReferencePlane.Feature = oPlaneNomB.FeaturePlane
        oMetCAng.Name = [String].Concat("C", Str(k + 1))
        Try
            oMetCAng.SetupNominalsFromMeasure(Nothing)
        Catch ex As Exception
            oMetCAng.PropertyAngle.Nominal = 0
        End Try
        oMetCAng.PropertyAngle.OutputToReport = True

        oCyl1 = Nothing
        oCyl2 = Nothing
    End Sub
    ''' <summary>
    ''' Probed cylinders (and the plane or patch Button1 passes at the ends) get the same Y, B and C
    ''' items as scanned ones: the work is CreateYBCItems2Sc's.
    ''' </summary>
    Sub CreateYBCItems2(oCyl1 As SylaDor.Feat_Cylinder, oCyl2 As SylaDor.Feat_Cylinder, ByVal k As Integer)
        CreateYBCItems2Sc(oCyl1, oCyl2, k)
    End Sub
    ''' <summary>
    ''' Entry point for scanned cylinders; it passes its arguments unchanged to CreateYBCItems2Sc.
    ''' </summary>
    Sub CreateYBCItems1Sc(oCyl1 As SylaDor.LaserScannedCylinder, oCyl2 As SylaDor.LaserScannedCylinder, ByVal k As Integer)
        CreateYBCItems2Sc(oCyl1, oCyl2, k)
    End Sub
    ''' <summary>
    ''' Counts both probed and laser-scanned cylinders among the group's sequence items. Planes,
    ''' patches and every other item type are ignored, and an empty group gives 0.
    ''' </summary>
    Function NumberOfCylinders(oGeometricGroup As SylaDor.GeometricGroup) As Integer
        NumberOfCylinders = 0
        For Each oSeqItem In oGeometricGroup.SequenceItems
            If oSeqItem.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Feat_Cylinder_ Or oSeqItem.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_LaserScannedCylinder_ Then
                NumberOfCylinders += 1
            End If
        Next
    End Function

    ''' <summary>
    ''' Starts the tube workflow. It binds DOC to the active document and asks for a bend radius
    ''' while that is still "0". It then finds or creates the intersection points. If nominals load,
    ''' it builds a best fit from those points unless the document already has an alignment, and it
    ''' enables the next steps.
    ''' </summary>
    Private Sub btnUsePWI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUsePWI.Click
        If Me.PWIApp.ActiveDocument Is Nothing Then
            MessageBox.Show("No document")
            Exit Sub
        Else
            DOC = Me.PWIApp.ActiveDocument
            ' A document with only two sequence items is treated as not yet measured; the form is
            ' reset and the workflow stops.
            If DOC.SequenceItems.Count = 2 Then
                MessageBox.Show("Load a measured document")
                NewForm()
                Exit Sub
            End If
            TxtNomTube.Text = DOC.Name
            TxtCodeArticle.Text = DOC.ActiveMeasure.Name
        End If
        Me.Refresh()
        iNumberOfCylinders = 0
        TxtDiamTube.Text = "0"
        TxtNbLongueursDroites.Text = "0"
        iNumberOfCylinders = 0
        ' The prompt text comes from column 7 of ListISO. An empty answer, as when the box is
        ' cancelled, stops the workflow.
        If TxtRayonConstant.Text = "0" Then
            TxtRayonConstant.Text = InputBox(ListISO.Columns(7).Text & "?")
            If Not TxtRayonConstant.Text = "" Then
                ' OK here
            Else
                Exit Sub
            End If
        End If
        Dim oListPt As New List(Of SylaDor.Feature)
        oListPt = CheckCreateIntersectionpoints()
        ' With no intersection points there is nothing to align or export, so the buttons for the
        ' later steps are disabled.
        If oListPt.Count = 0 Then
            Button1.Enabled = False
            YBC2Excel.Enabled = False
        Else
            Dim bOkay As Boolean = LoadNominals()
            If bOkay Then
                If Not IsThereAlignmentAlready() Then
                    Dim oItem As SylaDor.AlignmentItem
                    ' The points gathered above are the only input to the best fit;
                    ' CreateSylaDorResult then groups the alignment with the same points.
                    oItem = clsPWIObjects.CreateBestFitFromPoints(DOC, Lang_PWI_BestFitName, oListPt)
                    CreateSylaDorResult(Lang_PWI_GroupResult, oItem, oListPt)
                End If
                ButCreerTable.Enabled = False
                PnlCreate.Enabled = True
                TxtNbLongueursDroites.Enabled = True
                TxtRayonConstant.Enabled = True
                Button1.Enabled = True
                btnUsePWI.Enabled = False
                ButSave.Enabled = True
                Application.DoEvents()
                ButCreateSylaDorTree.Enabled = False
                Button1.Enabled = True
                YBC2Excel.Enabled = True
                ' CheckCreateIntersectionpoints set the geometric group active; it is cleared once
                ' the work in that group is finished.
                DOC.ActiveGroup = Nothing
                Call SetProgress(PgsBar.Maximum, Lang_PWI_End)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Scans every top-level sequence item and returns True when any of them exposes the alignment
    ''' item interface. The loop does not stop at the first match, and a document with no such item
    ''' gives False.
    ''' </summary>
    Private Function IsThereAlignmentAlready() As Boolean
        IsThereAlignmentAlready = False
        ' Test the interface type of each sequence item to determine if
        ' the sequence item has an IAlignmentItem interface.
        For Each oseqitem2 As SylaDor.SequenceItem In DOC.SequenceItems
            If oseqitem2.InterfaceType = SylaDor.PWI_SequenceItemInterfaceType.pwi_sq_IAlignmentItem Then
                IsThereAlignmentAlready = True
            End If
        Next
    End Function

    ''' <summary>
    ''' An item counts as measured unless the text of its measure date for the active measure
    ''' contains "1900"; such a date gives False, and callers then fall back to nominal values.
    ''' </summary>
    Private Function IsMeasured(ByVal oSeqItem As SylaDor.SequenceItem) As Boolean
        IsMeasured = False
        If InStr(oSeqItem.MeasureDate(DOC.ActiveMeasure).ToString, "1900") = 0 Then
            IsMeasured = True
        End If
    End Function

    ''' <summary>
    ''' Returns the radius property of a probed or scanned cylinder: the measured value when
    ''' IsMeasured holds, otherwise the nominal. Any other item type gives 0.
    ''' </summary>
    Private Function GetDiameterOfACylinder(oCyl As SylaDor.SequenceItem) As Double
        GetDiameterOfACylinder = 0
        Dim oCyl1 As SylaDor.Feat_Cylinder
        Dim oLaserCyl As SylaDor.LaserScannedCylinder
        Select Case oCyl.ItemType
            Case SylaDor.PWI_EntityItemType.pwi_ent_Feat_Cylinder_
                oCyl1 = CType(oCyl, SylaDor.Feat_Cylinder)
                If IsMeasured(oCyl1) Then
                    GetDiameterOfACylinder = oCyl1.PropertyRadius.Measured(DOC.ActiveMeasure)
                Else
                    GetDiameterOfACylinder = oCyl1.PropertyRadius.Nominal
                End If
            Case SylaDor.PWI_EntityItemType.pwi_ent_LaserScannedCylinder_
                oLaserCyl = CType(oCyl, SylaDor.LaserScannedCylinder)
                If IsMeasured(oLaserCyl) Then
                    GetDiameterOfACylinder = oLaserCyl.PropertyRadius.Measured(DOC.ActiveMeasure)
                Else
                    GetDiameterOfACylinder = oLaserCyl.PropertyRadius.Nominal
                End If
        End Select
    End Function
    ''' <summary>
    ''' Adds to the active group the point where a cylinder axis meets a plane. The plane name may
    ''' name a probed plane or a scanned patch, and the cylinder name a probed or scanned cylinder.
    ''' The plane name must come first, so the last pair is passed with key and value swapped.
    ''' </summary>
    Private Function CreateIntersPointPlane(sRefItemPlane As String, sRefItemCyl As String) As SylaDor.Point_InterPlaneLine
        'creates intersection point of a plane and a cylinder axis
        Dim oPtPlaneCyl As SylaDor.Point_InterPlaneLine
        Dim oPlane As SylaDor.Plane_Probed
        Dim oPatch As SylaDor.IFeat_LaserScannedPatchItem
        Dim oscItem As SylaDor.ISequenceItem
        oPtPlaneCyl = DOC.ActiveGroup.SequenceItems.AddGeometricItem(SylaDor.PWI_GeometricItemType.pwi_ent_Point_InterPlaneLine)
        oscItem = DOC.SequenceItems(sRefItemPlane)
        ' For other item types the reference is left unset, and the point is still created and
        ' returned.
        If oscItem.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Plane_Probed_ Then
            oPlane = CType(oscItem, SylaDor.Plane_Probed)
            oPtPlaneCyl.ReferencePlane.Feature = oPlane.FeaturePlane
        ElseIf oscItem.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_LaserScannedPatch_ Then
            oPatch = CType(oscItem, SylaDor.IFeat_LaserScannedPatchItem)
            oPtPlaneCyl.ReferencePlane.Feature = oPatch.FeaturePlane
        End If
        oscItem = DOC.SequenceItems(sRefItemCyl)
        If oscItem.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Feat_Cylinder_ Then
            Dim oRealCyl = CType(oscItem, SylaDor.Feat_Cylinder)
            oPtPlaneCyl.ReferenceLine.Feature = oRealCyl.FeatureAxis
        ElseIf oscItem.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_LaserScannedCylinder_ Then
            Dim oRealCyl = CType(oscItem, SylaDor.LaserScannedCylinder)
            oPtPlaneCyl.ReferenceLine.Feature = oRealCyl.FeatureAxis
        End If

        ' A measured point takes its nominals from the active measure, and an error there is not
        ' caught. Otherwise the call with Nothing is tried and any error is ignored.
        If IsMeasured(oPtPlaneCyl) Then
            oPtPlaneCyl.SetupNominalsFromMeasure(DOC.ActiveMeasure)
        Else
            Try
                oPtPlaneCyl.SetupNominalsFromMeasure(Nothing)
            Catch ex As Exception
            End Try
        End If
        oPtPlaneCyl.Refresh()
        Return oPtPlaneCyl
    End Function
    ''' <summary>
    ''' Adds to the active group the 3D intersection of two cylinder axes, given as item names
    ''' looked up in that group. Each name may be a probed or scanned cylinder; any other type
    ''' leaves that reference unset.
    ''' </summary>
    Private Function CreateIntersLineLine(oCyl1 As Object, oCyl2 As Object) As SylaDor.IPoint_Inter2Lines3DItem
        'creates intersection points of the center of intermediate cylinders
        Dim ptCenter As SylaDor.IPoint_Inter2Lines3DItem
        ptCenter = DOC.ActiveGroup.SequenceItems.AddGeometricItem(SylaDor.PWI_GeometricItemType.pwi_ent_Point_Inter2Lines3D)
        Dim cyl1 As SylaDor.ISequenceItem = DOC.ActiveGroup.SequenceItems(oCyl1)
        Dim cyl2 As SylaDor.ISequenceItem = DOC.ActiveGroup.SequenceItems(oCyl2)
        Dim oRealCyl As SylaDor.Feat_Cylinder
        Dim oScCyl As SylaDor.LaserScannedCylinder
        If cyl1.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Feat_Cylinder_ Then
            oRealCyl = CType(cyl1, SylaDor.Feat_Cylinder)
            ptCenter.ReferenceLine1.Feature = oRealCyl.FeatureAxis
        ElseIf cyl1.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_LaserScannedCylinder_ Then
            oScCyl = CType(cyl1, SylaDor.LaserScannedCylinder)
            ptCenter.ReferenceLine1.Feature = oScCyl.FeatureAxis
        End If
        If cyl2.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Feat_Cylinder_ Then
            oRealCyl = CType(cyl2, SylaDor.Feat_Cylinder)
            ptCenter.ReferenceLine2.Feature = oRealCyl.FeatureAxis
        ElseIf cyl2.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_LaserScannedCylinder_ Then
            oScCyl = CType(cyl2, SylaDor.LaserScannedCylinder)
            ptCenter.ReferenceLine2.Feature = oScCyl.FeatureAxis
        End If
        Try
            ptCenter.SetupNominalsFromMeasure(Nothing)
        Catch ex As Exception
        End Try
        ptCenter.Refresh()
        Return ptCenter
    End Function
    ''' <summary>
    ''' Returns the point features that anchor the best fit. It makes the geometric group active and
    ''' collects the plane-line and line-line intersection points already in it. Only when there are
    ''' none does it fill nominals from the measure, pair consecutive items in dictPairOfItems and
    ''' create one intersection point per pair.
    ''' </summary>
    Private Function CheckCreateIntersectionpoints() As List(Of SylaDor.Feature)
        'creates intersection points for diameter measurements
        Dim listOfPoints As New List(Of SylaDor.Feature)

        Dim oCyl As SylaDor.Feat_Cylinder
        Dim oPlane As SylaDor.Plane_Probed
        Dim oPatch As SylaDor.IFeat_LaserScannedPatchItem
        Dim oLaserCyl As SylaDor.LaserScannedCylinder
        Dim oGeoItem As SylaDor.SequenceItem = Nothing
        Dim isOdd As Boolean = False
        Dim aItem As String = ""
        Dim oItem As String = ""
        iNumberOfIntersectionPoints = 0
        ' The geometric group is expected at position 3 or 4 of the document's items. If neither
        ' holds, iGroup keeps its previous value, and if the assignment then throws the method
        ' returns an empty list.
        If DOC.SequenceItems.Item(3).ItemType = SylaDor.PWI_EntityItemType.pwi_grp_GeometricGroup_ Then
            iGroup = 3
        ElseIf DOC.SequenceItems.Item(4).ItemType = SylaDor.PWI_EntityItemType.pwi_grp_GeometricGroup_ Then
            iGroup = 4
        End If
        Try
            DOC.ActiveGroup = DOC.SequenceItems.Item(iGroup)
        Catch
            MessageBox.Show("Cannot find a geometric group.")
            Return listOfPoints
        End Try
        ' PtItmLine and PtItm are not locals, so after this loop they hold the last point of each
        ' kind that was found.
        For Each oGeoItem In DOC.ActiveGroup.SequenceItems
            DOC.ActiveItem = oGeoItem
            Select Case oGeoItem.ItemType
                Case SylaDor.PWI_EntityItemType.pwi_ent_Point_InterPlaneLine_
                    ' plane cylinder intersections. Add to the group.
                    PtItmLine = CType(oGeoItem, SylaDor.Point_InterPlaneLine)
                    iNumberOfIntersectionPoints += 1
                    listOfPoints.Add(PtItmLine.FeaturePoint)
                Case SylaDor.PWI_EntityItemType.pwi_ent_Point_Inter2Lines3D_
                    ' cylinder cylinder intersections. Add to the group.
                    PtItm = CType(oGeoItem, SylaDor.Point_Inter2Lines3D)

                    iNumberOfIntersectionPoints += 1
                    listOfPoints.Add(PtItm.FeaturePoint)
            End Select
        Next

        ' iNumberOfIntersectionPoints counts only the points found above, not those created below.
        If iNumberOfIntersectionPoints = 0 Then
            ' no intersection points. Do the intersections.
            For Each oGeoItem In DOC.ActiveGroup.SequenceItems
                Select Case oGeoItem.ItemType
                    ' Features without nominals get them from the active measure, so the
                    ' intersections built from them next have nominal geometry. Cylinders also
                    ' switch UseNominals on; planes and patches do not.
                    Case SylaDor.PWI_EntityItemType.pwi_ent_Plane_Probed_
                        oPlane = CType(oGeoItem, SylaDor.Plane_Probed)
                        If oPlane.UseNominals = False Then
                            oPlane.SetupNominalsFromMeasure(Me.DOC.ActiveMeasure)
                            oPlane.Refresh()
                        End If
                    Case SylaDor.PWI_EntityItemType.pwi_ent_LaserScannedPatch_
                        oPatch = CType(oGeoItem, SylaDor.IFeat_LaserScannedPatchItem)
                        If oPatch.UseNominals = False Then
                            oPatch.SetupNominalsFromMeasure(Me.DOC.ActiveMeasure)
                            oPatch.Refresh()
                        End If
                    Case SylaDor.PWI_EntityItemType.pwi_ent_Feat_Cylinder_
                        oCyl = CType(oGeoItem, SylaDor.Feat_Cylinder)
                        If oCyl.UseNominals = False Then
                            oCyl.UseNominals = True
                            oCyl.SetupNominalsFromMeasure(Me.DOC.ActiveMeasure)
                            oCyl.Refresh()
                        End If
                    Case SylaDor.PWI_EntityItemType.pwi_ent_LaserScannedCylinder_
                        oLaserCyl = CType(oGeoItem, SylaDor.LaserScannedCylinder)
                        If oLaserCyl.UseNominals = False Then
                            oLaserCyl.UseNominals = True
                            oLaserCyl.SetupNominalsFromMeasure(Me.DOC.ActiveMeasure)
                            oLaserCyl.Refresh()
                        End If
                End Select
            Next


            ' Chains items in sequence order: after the first plane, each plane, patch or cylinder
            ' is paired with the item before it, and isOdd only records that a plane has been
            ' seen. Example: P1, C1, C2, P2 gives P1→C1, C1→C2, C2→P2. Cylinders that come before
            ' the first plane only overwrite aItem.
            For Each oGeoItem In DOC.ActiveGroup.SequenceItems
                Select Case oGeoItem.ItemType
                    Case SylaDor.PWI_EntityItemType.pwi_ent_Plane_Probed_, SylaDor.PWI_EntityItemType.pwi_ent_LaserScannedPatch_
                        If isOdd = False Then
                            aItem = oGeoItem.Name
                            isOdd = True
                        Else
                            oItem = oGeoItem.Name
                            dictPairOfItems.Add(aItem, oItem)
                            aItem = oItem
                            oItem = ""
                        End If

                    Case SylaDor.PWI_EntityItemType.pwi_ent_Feat_Cylinder_, SylaDor.PWI_EntityItemType.pwi_ent_LaserScannedCylinder_
                        If isOdd = True Then
                            oItem = oGeoItem.Name
                            dictPairOfItems.Add(aItem, oItem)
                            aItem = oItem
                            oItem = ""
                        Else
                            aItem = oGeoItem.Name
                        End If
                End Select


            Next

            ' Entries are numbered as they are enumerated. The first pair is plane to cylinder,
            ' the last is cylinder to plane and is passed with key and value swapped, and the
            ' pairs in between are cylinder to cylinder. In the P1, C1, C2, P2 example this gives
            ' plane-axis points for P1/C1 and P2/C2 and one axis-axis point for C1/C2. With a
            ' single pair, index 0 matches Case 0 first.
            Dim index As Integer = -1
            For Each keyPair As KeyValuePair(Of String, String) In dictPairOfItems
                index = index + 1
                Select Case index
                    Case 0
                        PtItmLine = CreateIntersPointPlane(keyPair.Key, keyPair.Value)
                        listOfPoints.Add(PtItmLine.FeaturePoint)

                    Case dictPairOfItems.Count - 1
                        PtItmLine = CreateIntersPointPlane(keyPair.Value, keyPair.Key)
                        listOfPoints.Add(PtItmLine.FeaturePoint)

                    Case Else
                        PtItm = CreateIntersLineLine(keyPair.Key, keyPair.Value)
                        listOfPoints.Add(PtItm.FeaturePoint)

                End Select


            Next keyPair
        End If


        Return listOfPoints
    End Function

#End Region


End Class
