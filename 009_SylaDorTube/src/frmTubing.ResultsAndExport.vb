' Saves the tube definition and its point list to disk in an XML format or a semicolon-separated
' text format. It also builds a results table that compares nominal and measured points from the
' active measurement document, creates bend-analysis groups from the document's cylinders, and
' exports the visible results to a spreadsheet with a CSV fallback. ButLoadCurrentSession_Click
' fills ListResult in a fixed column layout that the two CheckedChanged handlers and
' WriteArrayToExcel depend on. That layout is: name, nominal XYZ, three nominal placeholders,
' measured XYZ, three measured placeholders, XYZ and 3D deviations, then three appended
' deviations. The tube diameter and bend radius boxes must hold numbers before results are loaded
' or groups are built.
Imports System.Threading
Imports System.IO

Partial Public Class frmTubing
    Inherits System.Windows.Forms.Form



#Region "SAVEFILE"
    ''' <summary>
    ''' Writes the form header fields and every ListISO row as attributes of P1..Pn nodes under
    ''' Points, with a NUMBER attribute holding the row count; any exception from the dialog or the
    ''' writes is shown in a warning box and not rethrown.
    ''' </summary>
    Private Sub SaveDataToFileXML3000()

        Dim ii As Int16
        SaveFileDialog.Filter = "Veltelio Tubing (*.tubx)|*.tubx"
        SaveFileDialog.FileName = ""

        Try  'erreur si fichier non sauvegardé

            If SaveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim strfile As String = SaveFileDialog.FileName
                ' An existing file is removed before clsXmlDOM is opened on the path; a failed
                ' delete is ignored, so the outcome is left to the writes that follow.
                If IO.File.Exists(strfile) = True Then
                    Try
                        IO.File.Delete(strfile)
                    Catch
                    End Try
                End If

                Dim oDom As New clsXmlDOM(strfile, "VeltelioTubing")

                oDom.Write("FileVersion", "2000")
                oDom.Write("AppVersion", System.Windows.Forms.Application.ProductVersion.Replace(".", ""))
                oDom.Write("Reference", TxtNomTube.Text)
                oDom.Write("Code", TxtCodeArticle.Text)
                oDom.Write("Index", TxtIndice.Text)

                oDom.Write("TubeDiameter", TxtDiamTube.Text)
                oDom.Write("TubeNumber", TxtNbLongueursDroites.Text)
                oDom.Write("TubeRadius", TxtRayonConstant.Text)

                oDom.WriteAttribute("Points", "NUMBER", ListISO.Items.Count)

                For ii = 0 To ListISO.Items.Count - 1

                    ' Node paths are one-based: list row 0 is written to Points/P1.
                    oDom.WriteAttribute("Points" + "/P" + (ii + 1).ToString, "NAME", ListISO.Items(ii).SubItems(0).Text)
                    oDom.WriteAttribute("Points" + "/P" + (ii + 1).ToString, "X", ListISO.Items(ii).SubItems(1).Text)
                    oDom.WriteAttribute("Points" + "/P" + (ii + 1).ToString, "Y", ListISO.Items(ii).SubItems(2).Text)
                    oDom.WriteAttribute("Points" + "/P" + (ii + 1).ToString, "Z", ListISO.Items(ii).SubItems(3).Text)
                    ' The first and last rows always get an empty R attribute and only inner rows
                    ' take sub-item 7; with three rows, only P2 carries a value.
                    If ii = 0 Then
                        oDom.WriteAttribute("Points" + "/P" + (ii + 1).ToString, "R", "")
                    ElseIf ii = ListISO.Items.Count - 1 Then
                        oDom.WriteAttribute("Points" + "/P" + (ii + 1).ToString, "R", "")
                    Else
                        oDom.WriteAttribute("Points" + "/P" + (ii + 1).ToString, "R", ListISO.Items(ii).SubItems(7).Text)
                    End If

                Next
                ' The window title changes only after every point was written, so an exception
                ' above leaves the previous title.
                SetMyTitle(IO.Path.GetFileNameWithoutExtension(strfile), False)
            End If

        Catch ex As Exception
            MessageBox.Show("Erreur lors de l'enregistrement ! / Saving error !" & vbCrLf & Lang_Msg_Error2 & "= " & ex.Message, "Erreur !", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

    End Sub


    ''' <summary>
    ''' Writes the same header fields as the XML save, but as plain lines followed by one
    ''' semicolon-separated line per ListISO row; returns without writing when the dialog is not
    ''' confirmed.
    ''' </summary>
    Private Sub SaveDataToFile()

        Dim strFileName As String = ""
        Dim ii As Short

        ' Write data to file
        If SaveFileDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        ' If filename is selected
        strFileName = SaveFileDialog.FileName
        If IO.File.Exists(strFileName) = True Then
            File.Delete(strFileName)
        End If
        If Not strFileName = "" Then

            Dim oWriter As IO.StreamWriter
            oWriter = New IO.StreamWriter(strFileName)


            ' The first line holds the product version with dots removed, whereas the XML format
            ' stores a fixed file version and the product version separately.
            oWriter.WriteLine("FileVersion=" + System.Windows.Forms.Application.ProductVersion.Replace(".", ""))
            oWriter.WriteLine(TxtNomTube.Text)
            oWriter.WriteLine(TxtCodeArticle.Text)
            oWriter.WriteLine(TxtIndice.Text)

            oWriter.WriteLine(TxtDiamTube.Text)
            oWriter.WriteLine(TxtNbLongueursDroites.Text)
            oWriter.WriteLine(TxtRayonConstant.Text)

            '3 lignes vides = Séparateur infos formulaire / contenu liste
            oWriter.WriteLine("")
            oWriter.WriteLine("")
            oWriter.WriteLine("")

            ' Each row line holds name, X, Y, Z and sub-item 6, e.g. P1;10;20;30;value; this is
            ' sub-item 6, not the sub-item 7 the XML save writes as R.
            For ii = 0 To ListISO.Items.Count - 1
                oWriter.WriteLine(ListISO.Items.Item(ii).SubItems(0).Text + ";" + ListISO.Items.Item(ii).SubItems(1).Text + ";" + ListISO.Items.Item(ii).SubItems(2).Text + ";" + ListISO.Items.Item(ii).SubItems(3).Text + ";" + ListISO.Items.Item(ii).SubItems(6).Text)

            Next
            oWriter.Close()
            SetMyTitle(Path.GetFileNameWithoutExtension(strFileName), False)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds ListResult from the active document: one row per intersection point in the
    ''' geometric group, then a check of the tube dimensions, the bend calculations, and finally
    ''' length, twist and angle deviations appended to each row.
    ''' </summary>
    Private Sub ButLoadCurrentSession_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButLoadCurrentSession.Click

        ButLoadCurrentSession.Enabled = True

        Dim oMeasPoint As clsPWIObjects.Struct3DMeasPoint
        Dim dMeasuredLength As Double
        Dim dMeasuredTwist As Double
        Dim dMeasuredAngle As Double

        Dim dNominalLength As Double
        Dim dNominalTwist As Double
        Dim dNominalAngle As Double
        ListResult.Items.Clear()

        System.Windows.Forms.Application.DoEvents()

        ' DOC and GROUP are form-level fields set here and left set after the method returns.
        DOC = PWIApp.ActiveDocument

        Try
            ' The geometric group is expected at sequence position 3, otherwise position 4 is
            ' taken without a type check; any exception while reading them, for example with no
            ' active document, ends the method with a warning.
            If DOC.SequenceItems(3).IsA(SYLADOR.PWI_SequenceItemInterfaceType.pwi_sq_IGeometricGroup) Then
                GROUP = DOC.SequenceItems(3)
            Else
                GROUP = DOC.SequenceItems(4)
            End If
        Catch ex As Exception
            MessageBox.Show("Veuillez charger un projet Veltelio Tubing palpé ! / Please load a probed Autodesk Tubing Project ", Lang_Msg_Error2, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ButLoadCurrentSession.Enabled = True
            Exit Sub
        End Try


        For Each spi As SYLADOR.SequenceItem In GROUP.SequenceItems

            ' Only points built from two 3D lines or from a plane and a line become rows; every
            ' other item in the group is skipped.
            If spi.ItemType = SYLADOR.PWI_EntityItemType.pwi_ent_Point_Inter2Lines3D_ Or spi.ItemType = SYLADOR.PWI_EntityItemType.pwi_ent_Point_InterPlaneLine_ Then
                oMeasPoint = clsPWIObjects.GetMeasuredPointCoordinates(DOC.ActiveMeasure, spi, iNumberOfDigits)
                ' Sub-items are appended in a fixed order so indices match the rest of the form:
                ' 1–3 nominal XYZ, 4–6 and 10–12 placeholders, 7–9 measured XYZ, 13–15 axis
                ' deviations, 16 the 3D distance.
                With ListResult.Items.Add(oMeasPoint.Name)
                    .UseItemStyleForSubItems = False
                    .SubItems.Add(fm(oMeasPoint.XNominal))
                    .SubItems.Add(fm(oMeasPoint.YNominal))
                    .SubItems.Add(fm(oMeasPoint.ZNominal))
                    .SubItems.Add("-")
                    .SubItems.Add("-")
                    .SubItems.Add("-")
                    .SubItems.Add(fm(oMeasPoint.XMeas), Color.Black, ListResult.BackColor, ListResult.Font)
                    .SubItems.Add(fm(oMeasPoint.YMeas), Color.Black, ListResult.BackColor, ListResult.Font)
                    .SubItems.Add(fm(oMeasPoint.ZMeas), Color.Black, ListResult.BackColor, ListResult.Font)
                    .SubItems.Add("-")
                    .SubItems.Add("-")
                    .SubItems.Add("-")
                    ' Called as (measured, nominal), GetDeviation yields nominal minus measured,
                    ' so a positive value (measured below nominal) is blue and zero or negative is
                    ' green; measured 10.2 against nominal 10.0 gives -0.2, shown green.
                    .SubItems.Add(fm(GetDeviation(oMeasPoint.XMeas, oMeasPoint.XNominal, 3)), IIf(GetDeviation(oMeasPoint.XMeas, oMeasPoint.XNominal, 3) > 0, Color.Blue, Color.Green), ListResult.BackColor, ListResult.Font)
                    .SubItems.Add(fm(GetDeviation(oMeasPoint.YMeas, oMeasPoint.YNominal, 3)), IIf(GetDeviation(oMeasPoint.YMeas, oMeasPoint.YNominal, 3) > 0, Color.Blue, Color.Green), ListResult.BackColor, ListResult.Font)
                    .SubItems.Add(fm(GetDeviation(oMeasPoint.ZMeas, oMeasPoint.ZNominal, 3)), IIf(GetDeviation(oMeasPoint.ZMeas, oMeasPoint.ZNominal, 3) > 0, Color.Blue, Color.Green), ListResult.BackColor, ListResult.Font)
                    ' Example: nominal (0,0,0) and measured (3,4,0) give 5.000 with three
                    ' decimals; the distance is never negative, so Math.Abs leaves it unchanged.
                    .SubItems.Add(fm(Math.Abs(Get3DDeviation(oMeasPoint.XNominal, oMeasPoint.YNominal, oMeasPoint.ZNominal, oMeasPoint.XMeas, oMeasPoint.YMeas, oMeasPoint.ZMeas, 3))), Color.Blue, ListResult.BackColor, ListResult.Font)

                    ' Lets the form repaint while rows are added one at a time.
                    System.Windows.Forms.Application.DoEvents()

                End With
            End If

        Next
        Dim bRadDiamOk As Boolean = False
        ' Non-numeric text makes CDbl throw, which is swallowed and leaves the flag False; because
        ' each value is compared after formatting with fm, a value that rounds to zero at
        ' iNumberOfDigits decimals also fails the check.
        Try
            bRadDiamOk = fm(CDbl(TxtRayonConstant.Text)) <> 0 And fm(CDbl(TxtDiamTube.Text)) <> 0
        Catch
        End Try
        If bRadDiamOk Then
            ' The value returned by CalculateCombinedRad is discarded here.
            CalculateCombinedRad()
        Else
            MessageBox.Show(" TUBE Diameter and Bend Radius needed...")
            ListResult.Items.Clear()
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        End If


        ''Cercles 
        CalculateValues(ListResult, 1, 4, False) 'False -> Curvilinear distance
        ''Droite(s)
        CalculateValues(ListResult, 7, 10, False)


        dNominalLength = 0
        dNominalTwist = 0
        dNominalAngle = 0
        dMeasuredLength = 0
        dMeasuredTwist = 0
        dMeasuredAngle = 0

        Dim i As Integer = 0
        ' For each row the placeholder columns 4–6 and 10–12 are read as numbers and three
        ' deviations are appended as sub-items 17–19; a row whose cells still hold "-" throws on
        ' conversion before any Add, so it gets no extra sub-items and WriteArrayToExcel later
        ' exports those cells as "-".
        For i = 0 To ListResult.Items.Count - 1
            Try

                dNominalLength = ListResult.Items(i).SubItems(4).Text
                dNominalTwist = ListResult.Items(i).SubItems(5).Text
                dNominalAngle = ListResult.Items(i).SubItems(6).Text

                dMeasuredLength = ListResult.Items(i).SubItems(10).Text
                dMeasuredTwist = ListResult.Items(i).SubItems(11).Text
                dMeasuredAngle = ListResult.Items(i).SubItems(12).Text

                ListResult.Items(i).SubItems.Add(fm(GetDeviation(dMeasuredLength, dNominalLength, 3)), IIf(GetDeviation(dMeasuredLength, dNominalLength, 3) > 0, Color.Blue, Color.Green), ListResult.BackColor, ListResult.Font)
                ListResult.Items(i).SubItems.Add(fm(GetDeviation(dMeasuredTwist, dNominalTwist, 3)), IIf(GetDeviation(dMeasuredTwist, dNominalTwist, 3) > 0, Color.Blue, Color.Green), ListResult.BackColor, ListResult.Font)
                ListResult.Items(i).SubItems.Add(fm(GetDeviation(dMeasuredAngle, dNominalAngle, 3)), IIf(GetDeviation(dMeasuredAngle, dNominalAngle, 3) > 0, Color.Blue, Color.Green), ListResult.BackColor, ListResult.Font)

            Catch
            End Try
        Next

        ButLoadCurrentSession.Enabled = True

    End Sub
    ''' <summary>
    ''' Parses the tube diameter and the bend radius and returns only the bend radius; a parse
    ''' failure leaves the returned value at 0.
    ''' </summary>
    Private Function CalculateCombinedRad() As Double
        Dim dRadTube As Double = 0
        Dim dRadCorde As Double


        Try
            dRadTube = CDbl(TxtDiamTube.Text) / 2
        Catch ex As Exception
        End Try

        Try
            dRadCorde = CDbl(TxtRayonConstant.Text)
        Catch ex As Exception
        End Try


        Return dRadCorde
    End Function
    ''' <summary>
    ''' Example: with iNumberOfDigits set to 3, 2.5 yields 2.500, using the regional decimal and
    ''' grouping separators.
    ''' </summary>
    Public Function fm(ByVal dDouble As Double) As String
        ' Format a number depending on regional options and desired decimal places.
        ' Note that maximum number of digits output by this function must be preset 
        ' using global variable 'iNumberOfDigits'.

        Return FormatNumber(dDouble, iNumberOfDigits, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

    End Function

    ''' <summary>
    ''' Returns Val2 minus Val1, rounded; callers pass measured first and nominal second, so the
    ''' sign is positive when the measured value is smaller, e.g. (9.8, 10.0) gives 0.2.
    ''' </summary>
    Public Function GetDeviation(ByVal Val1 As Double, ByVal Val2 As Double, Optional ByVal DecimalPlaces As Integer = 3) As Double

        Return Math.Round(Val2 - Val1, DecimalPlaces)

    End Function
    ''' <summary>
    ''' Returns the straight-line distance between the two points, rounded to DecimalPlaces;
    ''' swapping the points gives the same result.
    ''' </summary>
    Public Function Get3DDeviation(ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Z2 As Double, Optional ByVal DecimalPlaces As Integer = 3) As Double

        Dim X As Double
        Dim Y As Double
        Dim Z As Double
        Dim ThreeDdev As Double

        X = X2 - X1
        Y = Y2 - Y1
        Z = Z2 - Z1

        ThreeDdev = Math.Sqrt(X * X + Y * Y + Z * Z)

        Return Math.Round(ThreeDdev, DecimalPlaces)

    End Function


    ''' <summary>
    ''' Width 0 hides a ListView column. Checking shows columns 4–6, read later as nominal length,
    ''' twist and angle, and shows nominal XYZ in 1–3 only when ChkLTAOnly is also checked;
    ''' unchecking hides all six, and errors such as a missing column are swallowed.
    ''' </summary>
    Private Sub ChkShowTheoPoints_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkShowTheoPoints.CheckedChanged
        Try
            If ChkShowTheoPoints.Checked Then
                If ChkLTAOnly.Checked Then
                    ListResult.Columns(1).Width = 40
                    ListResult.Columns(2).Width = 60
                    ListResult.Columns(3).Width = 60
                End If
                ListResult.Columns(4).Width = 60
                ListResult.Columns(5).Width = 60
                ListResult.Columns(6).Width = 60
            Else
                ListResult.Columns(1).Width = 0
                ListResult.Columns(2).Width = 0
                ListResult.Columns(3).Width = 0
                ListResult.Columns(4).Width = 0
                ListResult.Columns(5).Width = 0
                ListResult.Columns(6).Width = 0
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same scheme for deviation columns: 13–16 (axis and 3D deviations) appear only
    ''' together with ChkLTAOnly, while 17–19 (the deviations appended by
    ''' ButLoadCurrentSession_Click) appear whenever the box is checked.
    ''' </summary>
    Private Sub ChkShowDelta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkShowDelta.CheckedChanged
        Try
            If ChkShowDelta.Checked Then
                If ChkLTAOnly.Checked Then
                    ListResult.Columns(13).Width = 60
                    ListResult.Columns(14).Width = 60
                    ListResult.Columns(15).Width = 60
                    ListResult.Columns(16).Width = 60
                End If
                ListResult.Columns(17).Width = 60
                ListResult.Columns(18).Width = 60
                ListResult.Columns(19).Width = 60
            Else
                ListResult.Columns(13).Width = 0
                ListResult.Columns(14).Width = 0
                ListResult.Columns(15).Width = 0
                ListResult.Columns(16).Width = 0
                ListResult.Columns(17).Width = 0
                ListResult.Columns(18).Width = 0
                ListResult.Columns(19).Width = 0
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Adds a visible YBC group and a hidden, unreported Auxiliary group to the active document,
    ''' then walks the items of the detected geometric group pairwise, handing each pair and its
    ''' loop index to CreateYBCItems2 or CreateYBCItems1Sc.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click


        Dim spi As SYLADOR.SequenceItem
        Dim oCylinder As SYLADOR.Feat_Cylinder
        Dim oCylinder2 As SYLADOR.Feat_Cylinder
        Dim oCylinder_ScanCyl As SYLADOR.LaserScannedCylinder
        Dim oCylinder2_ScanCyl As SYLADOR.LaserScannedCylinder
        Dim i, ii As Int32

        Dim oGroup As SYLADOR.GeometricGroup

        ' dBendRad and dRadCyl are form-level fields filled before any document check; dRadCyl
        ' receives the diameter value as converted.
        dBendRad = dblConvert(TxtRayonConstant.Text)
        dRadCyl = dblConvert(TxtDiamTube.Text)

        If Not PWIApp.ActiveDocument Is Nothing Then ' attaching to an Veltelio Tubing object first

            DOC = PWIApp.ActiveDocument
        Else
            MessageBox.Show("Create SylaDor project.")
            Exit Sub
        End If

        SetProgress(0, "YBC") ' Clear progress bar

        ' iGroup keeps the position of the first geometric group found at 3 or 4 so the group can
        ' be fetched again below.
        If DOC.SequenceItems(3).ItemType = SYLADOR.PWI_EntityItemType.pwi_grp_GeometricGroup_ Then
            iGroup = 3
        ElseIf DOC.SequenceItems(4).ItemType = SYLADOR.PWI_EntityItemType.pwi_grp_GeometricGroup_ Then
            iGroup = 4
        Else
            MessageBox.Show("Cannot find a geometric group.")
            Exit Sub
        End If

        ' An empty radius box triggers a prompt; conversion errors are ignored, leaving dBendRad
        ' as set above.
        If TxtRayonConstant.Text = "" Then
            Try
                TxtRayonConstant.Text = InputBox("Bend radius?")
                dBendRad = dblConvert(TxtRayonConstant.Text)
            Catch
            End Try
        End If


        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()

        If Not DOC Is Nothing Then ' attaching to an Veltelio Tubing object first

            oMeasure = DOC.ActiveMeasure

            oGroup = Nothing
            oGroup = DOC.SequenceItems(iGroup)

            ' Nothing is created unless NumberOfCylinders reports a non-zero count for the group.
            If NumberOfCylinders(oGroup) <> 0 Then

                spi = Nothing
                oCylinder = Nothing
                oCylinder2 = Nothing
                oCylinder_ScanCyl = Nothing
                oCylinder2_ScanCyl = Nothing

                i = 0

                'Create measure group named "YBC" of type "GeometricGroup"
                oYBC = DOC.SequenceItems.AddGroup(SYLADOR.PWI_GroupType.pwi_grp_GeometricGroup)
                oYBC.Name = "YBC"

                'Create measure group named "Auxiliary" of type "GeometricGroup"
                oAuxiliaryGroup = DOC.SequenceItems.AddGroup(SYLADOR.PWI_GroupType.pwi_grp_GeometricGroup)
                oAuxiliaryGroup.OutputToReport = False
                oAuxiliaryGroup.Name = "Auxiliary"
                oAuxiliaryGroup.Visible = False

                ' The bound comes from sCylinderNames.Count, not from the group. Item 2+ii is the
                ' current element, the type of item 3+ii picks the branch, and each pass adds 10
                ' to the progress bar.
                For ii = 0 To sCylinderNames.Count

                    SetProgress(PgsBar.Value + 10, "YBC...")

                    spi = oGroup.SequenceItems(2 + ii)

                    Select Case oGroup.SequenceItems(3 + ii).ItemType

                        Case SYLADOR.PWI_EntityItemType.pwi_ent_Feat_Cylinder_

                            oCylinder = spi

                            ' If item 3+ii cannot be taken as a cylinder, the current item is
                            ' paired with itself instead.
                            Try

                                oCylinder2 = oGroup.SequenceItems(3 + ii)

                                CreateYBCItems2(oCylinder, oCylinder2, ii)

                            Catch

                                oCylinder2 = spi

                                CreateYBCItems2(oCylinder, oCylinder2, ii)

                            End Try


                        Case SYLADOR.PWI_EntityItemType.pwi_ent_LaserScannedCylinder_

                            oCylinder_ScanCyl = spi

                            Try

                                oCylinder2_ScanCyl = oGroup.SequenceItems(3 + ii)

                                CreateYBCItems1Sc(oCylinder_ScanCyl, oCylinder2_ScanCyl, ii)

                            Catch

                                oCylinder2_ScanCyl = spi

                                CreateYBCItems1Sc(oCylinder_ScanCyl, oCylinder2_ScanCyl, ii)

                            End Try

                        ' For probed planes and scanned patches the same item is passed as both
                        ' members of the pair.
                        Case SYLADOR.PWI_EntityItemType.pwi_ent_Plane_Probed_

                            oCylinder = spi
                            oCylinder2 = spi

                            CreateYBCItems2(oCylinder, oCylinder2, ii)

                        Case SYLADOR.PWI_EntityItemType.pwi_ent_LaserScannedPatch_

                            oCylinder_ScanCyl = spi
                            oCylinder2_ScanCyl = spi

                            CreateYBCItems1Sc(oCylinder_ScanCyl, oCylinder2_ScanCyl, ii)

                        ' Any other item type ends the walk early: progress shows complete, the
                        ' cursor is restored, and the method returns without activating YBC,
                        ' keeping the groups already added.
                        Case Else
                            SetProgress(PgsBar.Maximum, Lang_PWI_End)
                            Me.Cursor = Cursors.Default
                            Me.Refresh()
                            SetProgress(0, "")
                            Exit Sub

                    End Select

                Next

                SetProgress(PgsBar.Maximum, Lang_PWI_End)
            Else
                MessageBox.Show("load a measured document.")
                SetProgress(0, "")
                Me.Cursor = Cursors.Default
                Me.Refresh()
                Exit Sub
            End If

            ' YBC becomes the active group only when the walk finishes without meeting an unlisted
            ' item type.
            DOC.ActiveGroup = oYBC

            Me.Cursor = Cursors.Default
            Me.Refresh()
            SetProgress(0, "")

        End If
    End Sub

    ''' <summary>
    ''' Copies the visible columns of oControlList into a string array, then writes a tube info
    ''' block, the column headers and the data through ExportToExcel_EB. Falls back to a CSV file
    ''' when the final write returns False, and the function's result is that of the last write
    ''' attempt.
    ''' </summary>
    Public Function WriteArrayToExcel(ByVal oControlList As ListView) As Boolean

        WriteArrayToExcel = False

        Dim sScurrentCulture As String = Thread.CurrentThread.CurrentCulture.DisplayName

        Dim iNbLineRows As Integer = oControlList.Items.Count

        Dim iNbColums As Integer = If(oControlList.Items.Count > 3, oControlList.Items.Item(3).SubItems.Count, 0)

        Dim sArray(,) As String

        Dim sHeaderArray(,) As String

        Dim sValue As String

        Dim iNbVisibleColumns As Integer = 0

        Dim sHeaderText As String = 0

        Dim dicVisibleColumns As New Dictionary(Of Integer, Integer) ' Key : column number, Value : Zone number

        ' Visible columns are collected only while reading row 0. dicVisibleColumns maps a one-based
        ' export position to the list column index, e.g. visible columns 0, 7, 8 become 1→0, 2→7,
        ' 3→8.
        For ii As Integer = 0 To iNbLineRows - 1

            ' Visibility is judged by column width, the same switch the CheckedChanged handlers
            ' use to hide columns.
            For jj As Integer = 0 To oControlList.Columns.Count - 1

                If oControlList.Columns(jj).Width > 0 Then

                    Try

                        If ii = 0 Then

                            iNbVisibleColumns += 1

                            dicVisibleColumns.Add(iNbVisibleColumns, oControlList.Columns(jj).Index)

                        End If

                        sValue = oControlList.Items.Item(ii).SubItems(jj).Text

                    Catch

                    End Try

                End If

            Next

        Next


        ' Arrays are sized from the visible-column count; ReDim Preserve on arrays not yet
        ' allocated simply allocates them. The header array has two rows, but only row 0 is
        ' filled.
        ReDim Preserve sArray(iNbLineRows - 1, iNbVisibleColumns - 1)
        ReDim Preserve sHeaderArray(1, iNbVisibleColumns - 1)


        For jj As Integer = 0 To iNbLineRows - 1

            For iIndex As Integer = 1 To iNbVisibleColumns

                If jj = 0 Then
                    sHeaderArray(0, iIndex - 1) = oControlList.Columns.Item(dicVisibleColumns(iIndex)).Text
                End If

                Try
                    ' Rows with fewer sub-items than the mapped column, such as rows that received
                    ' no appended deviations, throw here and get "-" instead.
                    sArray(jj, iIndex - 1) = oControlList.Items.Item(jj).SubItems(dicVisibleColumns(iIndex)).Text
                Catch
                    sArray(jj, iIndex - 1) = "-"
                End Try

            Next

        Next

        Dim oExcel As ExportToExcel_EB
        oExcel = New ExportToExcel_EB()

        ' An Init failure is only reported; the writes below still run.
        Try
            'initialize
            oExcel.Init()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        ' Rows 0–12 hold label/value pairs for the info block, with rows 7 and 12 as spacers; only
        ' columns 0 and 1 of the declared width are filled.
        Dim InfoArrayTitles(12, 6) As String
        InfoArrayTitles(0, 0) = ""
        InfoArrayTitles(0, 1) = "TUBE"
        InfoArrayTitles(1, 0) = LabRef.Text
        InfoArrayTitles(1, 1) = TxtNomTube.Text
        InfoArrayTitles(2, 0) = LabPartRef.Text
        InfoArrayTitles(2, 1) = TxtCodeArticle.Text
        InfoArrayTitles(3, 0) = LabIndex.Text
        InfoArrayTitles(3, 1) = TxtIndice.Text
        InfoArrayTitles(4, 0) = LabNbLen.Text
        InfoArrayTitles(4, 1) = TxtNbLongueursDroites.Text
        InfoArrayTitles(5, 0) = LabDiameter.Text
        InfoArrayTitles(5, 1) = TxtDiamTube.Text
        InfoArrayTitles(6, 0) = LabRadius.Text
        InfoArrayTitles(6, 1) = TxtRayonConstant.Text
        InfoArrayTitles(7, 0) = "   "
        InfoArrayTitles(7, 1) = "   "
        InfoArrayTitles(8, 0) = LabTotalLen.Text
        InfoArrayTitles(8, 1) = TxtUnwrapLength.Text
        InfoArrayTitles(9, 0) = LabTotalLen.Text & "_M"
        InfoArrayTitles(9, 1) = TxtUnwrapLength_M.Text
        InfoArrayTitles(10, 0) = LabPtoPLen.Text
        InfoArrayTitles(10, 1) = TxtPtoPLength.Text
        InfoArrayTitles(11, 0) = LabPtoPLen.Text & "_M"
        InfoArrayTitles(11, 1) = TxtPtoPLength_M.Text
        InfoArrayTitles(12, 0) = "   "
        InfoArrayTitles(12, 1) = "   "

        ' The pairs are split into a label column and a value column so each is written as its own
        ' block.
        Dim TableTubeItemLabels(12, 0) As String
        For i As Int32 = 0 To 13 - 1
            TableTubeItemLabels(i, 0) = InfoArrayTitles(i, 0)
        Next

        Dim TableTubeItemValues(12, 0) As String
        For i As Int32 = 0 To 13 - 1
            TableTubeItemValues(i, 0) = InfoArrayTitles(i, 1)
        Next

        ' Each call overwrites the result, so only the outcome of the data-table write decides
        ' whether the CSV fallback runs.
        WriteArrayToExcel = oExcel.WriteStringArray(TableTubeItemLabels, 1, 1, 12, 4, True, False)

        WriteArrayToExcel = oExcel.WriteStringArray(TableTubeItemValues, 1, 5, 12, 3, True, False)

        WriteArrayToExcel = oExcel.WriteStringArray(sHeaderArray, 14, 1, 1, iNbVisibleColumns, False, False)

        WriteArrayToExcel = oExcel.WriteStringArray(sArray, 16, 1, iNbLineRows, iNbVisibleColumns, False, True)

        If Not WriteArrayToExcel Then

            ' The CSV fallback receives only the data rows, without the info block or the headers.
            SaveFileDialog.FileName = ""
            SaveFileDialog.Filter = "CSV files (.csv) |*.csv"

            SaveFileDialog.ShowDialog()

            Dim sCsvFileName As String = SaveFileDialog.FileName

            WriteArrayToExcel = oExcel.WriteStrings2CSV(sArray, sCsvFileName, iNbVisibleColumns)


        End If

        oExcel = Nothing

    End Function

End Class
