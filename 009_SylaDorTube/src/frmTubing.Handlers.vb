' Event handlers and helpers for the tube-definition form, which keeps the tube's points in the
' ListISO list view and drives an external measurement application through PWIApp and DOC. On load
' the form picks a language file, fills either a fixed demonstration tube or an empty form, and
' ends the process unless the external application is present, recent enough and of an accepted
' product type. Users edit the point table through the X/Y/Z/radius text boxes, which read from
' and write back to the selected row and then call CalculateValues. The creation button turns the
' table into feature points, a best-fit alignment and a result group, reporting through
' SetProgress. CalculateUnWrapTubeLength sums straight lengths minus bend setbacks and adds the
' bend arcs from GetArcLength.
Imports System.IO
Imports System.Windows.Forms
Imports SylaDorTube.clsTextFun
Imports TordaRia

Partial Public Class frmTubing
    Inherits System.Windows.Forms.Form

#Region "Context Menu"

    ''' <summary>
    ''' Handles the two items that Main_Load adds to the help button's context menu. Only the "'?'"
    ''' text opens the help PDF, and if that file is missing nothing happens; any other item, in
    ''' practice "'i'", shows the About box on top.
    ''' </summary>
    Private Sub oContextMenuStrip_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles oContextMenuStrip.ItemClicked

        If e.ClickedItem.Text = "'?'" Then

            Dim sPDF = App_path & "\lang\English\PITube_Help.pdf"
            If File.Exists(sPDF) Then
                Process.Start(sPDF)
                Exit Sub
            End If
        Else
            AboutBox1.TopMost = True
            AboutBox1.Show()
        End If

    End Sub


#End Region

    ''' <summary>
    ''' Any exception in the Try block shows its message and calls End, so the form never runs
    ''' half-initialised. The accepted-version and product-type checks also use End, which stops the
    ''' whole process, not just the form.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Init Language 
            Dim sLang As String = Me.oConfig.Read("Lang").ToUpper
            ' ToUpper is applied before the blank check, so a configured language arrives in upper
            ' case while the fallback keeps the mixed-case "French"; both are used as a folder
            ' name under Lang.
            If sLang.Trim = "" Then
                sLang = "French"
            End If
            oLang = New IniFilesManagement(System.IO.Path.Combine(Application.StartupPath, "Lang\" & sLang & "\App.lang"))
            Loadlanguage(Me)
            ' Demo mode fills a fixed six-row tube and locks the straight count and radius boxes,
            ' so the demonstration geometry cannot be resized.
            If _IsDemo Then
                SetMyTitle("TUBE15EP150", True)
                TxtNomTube.Text = "TUBE15EP150"
                TxtDiamTube.Text = "15"
                TxtNbLongueursDroites.Text = "5"
                TxtRayonConstant.Text = "30"

                TxtNbLongueursDroites.Enabled = False
                TxtRayonConstant.Enabled = False
                Me.AddNewDemoLine(1, 0, 0, 0, 0)
                Me.AddNewDemoLine(2, 0, 0, 65, 30)
                Me.AddNewDemoLine(3, 107, 106, 65, 30)
                Me.AddNewDemoLine(4, 112, 106, -26, 30)
                Me.AddNewDemoLine(5, 66, 129, -65, 30)
                Me.AddNewDemoLine(6, 73, 129, -193, 0)
                Me.CalculateValues(ListISO, 1, 4, True)
            Else
                SetMyTitle("", False)
                NewForm()
            End If

            ' An instance is created only when none was set beforehand, and it is made visible so
            ' the user can follow what the form builds in it.
            If Me.PWIApp Is Nothing Then
                ' Create an instance of SylaDor
                PWIApp = New SylaDor.Application
                PWIApp.Visible = True
            End If
            If Not PWIApp Is Nothing Then
                If PWIApp.YearNumber < iMinimumSylaDorVersion Then
                    MessageBox.Show("This application runs with SylaDor " & iMinimumSylaDorVersion & " or later", "Version Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
                End If
            Else
                MessageBox.Show("Error while connecting to SylaDor!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If

            If (PWIApp.ProductType = SylaDor.lcnProductType.lcnPRODUCT_TYPE_PREMIUM Or PWIApp.ProductType = SylaDor.lcnProductType.lcnPRODUCT_TYPE_ULTIMATE) = False Then
                MessageBox.Show("This application runs with SylaDor Premium or Ultimate.", "Wrong product type", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If

            ' The SylaDor tab is removed here. Later code checks Contains before selecting
            ' it.
            Me.TabControl.Controls.Remove(Me.TabSylaDor)


            ' Without an open document, DOC stays as it was and iNumberOfDigits keeps its earlier
            ' value, so the X/Y/Z boxes are not reformatted.
            If Not PWIApp.ActiveDocument Is Nothing Then

                DOC = PWIApp.ActiveDocument
                iNumberOfDigits = DOC.NumberOfDigits
                TxtX.Text = FormatNumber(dblConvert(TxtX.Text), iNumberOfDigits)
                TxtY.Text = FormatNumber(dblConvert(TxtY.Text), iNumberOfDigits)
                TxtZ.Text = FormatNumber(dblConvert(TxtZ.Text), iNumberOfDigits)


            End If
        Catch ex As Exception

            MessageBox.Show("Error : " & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)

            End


        End Try

        ' Find searches child containers recursively; the context menu is attached only when
        ' exactly one control named ButAbout exists.
        Dim knownCtrls As Control() = Me.Controls.Find("ButAbout", True)
        If knownCtrls.Length = 1 Then

            Me.oHelpButton = knownCtrls(0)
            Me.oContextMenuStrip.Enabled = True

            oContextMenuStrip.Items.Add("'?'")
            oContextMenuStrip.Items.Add("'i'")

            Me.oHelpButton.ContextMenuStrip = Me.oContextMenuStrip

        End If
        Me.Refresh()

        Button1.Enabled = True
        YBC2Excel.Enabled = True


    End Sub

    ''' <summary>
    ''' When the selection becomes empty, SelectedItems(0) throws and the Catch clears the four
    ''' boxes. Columns 1 to 3 hold X, Y and Z and column 7 the bend radius.
    ''' </summary>
    Private Sub ListISO_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListISO.SelectedIndexChanged
        Try

            TxtX.Text = ListISO.SelectedItems(0).SubItems(1).Text
            TxtY.Text = ListISO.SelectedItems(0).SubItems(2).Text
            TxtZ.Text = ListISO.SelectedItems(0).SubItems(3).Text
            TxtRayon.Text = ListISO.SelectedItems(0).SubItems(7).Text
            Application.DoEvents()
        Catch
            TxtX.Text = ""
            TxtY.Text = ""
            TxtZ.Text = ""
            TxtRayon.Text = ""
        End Try

        ' Called with Nothing arguments because the MouseUp handler reads only the list's
        ' selection, which keeps the boxes' enabled states in step with keyboard selection changes
        ' too.
        ListISO_MouseUp(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Despite its name this runs on LostFocus of the four boxes, writing their values back into
    ''' the selected row. Demo mode passes 0 rather than 2 as FormatNum's last argument.
    ''' </summary>
    Private Sub ChampsTexte_TextChanged(sender As Object, e As EventArgs) Handles TxtRayon.LostFocus, TxtY.LostFocus, TxtX.LostFocus, TxtZ.LostFocus

        If ListISO.SelectedItems.Count > 0 Then
            Try

                If _IsDemo Then
                    ListISO.SelectedItems(0).SubItems(1).Text = FormatNum(TxtX.Text, iNumberOfDigits, ".", 0)
                    ListISO.SelectedItems(0).SubItems(2).Text = FormatNum(TxtY.Text, iNumberOfDigits, ".", 0)
                    ListISO.SelectedItems(0).SubItems(3).Text = FormatNum(TxtZ.Text, iNumberOfDigits, ".", 0)
                Else
                    ListISO.SelectedItems(0).SubItems(1).Text = FormatNum(TxtX.Text, iNumberOfDigits, ".", 2)
                    ListISO.SelectedItems(0).SubItems(2).Text = FormatNum(TxtY.Text, iNumberOfDigits, ".", 2)
                    ListISO.SelectedItems(0).SubItems(3).Text = FormatNum(TxtZ.Text, iNumberOfDigits, ".", 2)
                End If

                ' An empty radius box leaves column 7 untouched, so a row with no radius keeps its
                ' blank cell.
                If TxtRayon.Text <> "" Then
                    ListISO.SelectedItems(0).SubItems(7).Text = FormatNum(TxtRayon.Text, iNumberOfDigits, ".", 2)
                End If

            Catch
            End Try
        End If
        ' Runs even when no row is selected or a write failed, so derived columns are refreshed
        ' after every focus loss.
        CalculateValues(Me.ListISO, 1, 4, True)
    End Sub

    Private Sub ListISO_MouseUp(sender As Object, e As MouseEventArgs) Handles ListISO.MouseUp

        Try

            If ListISO.SelectedItems.Count > 0 Then

                TxtX.Enabled = True
                TxtY.Enabled = True
                TxtZ.Enabled = True
                ' The radius box is enabled only for rows that already hold a radius in column 7,
                ' so end points with a blank radius cannot be given one here.
                If Not ListISO.SelectedItems(0).SubItems(7).Text.Trim = "" Then
                    TxtRayon.Enabled = True
                Else
                    TxtRayon.Enabled = False
                End If
            Else
                TxtX.Enabled = False
                TxtY.Enabled = False
                TxtZ.Enabled = False
                TxtRayon.Enabled = False

            End If
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Setting PgsBar.Value outside Minimum..Maximum throws; the Catch then also skips the label
    ''' update. DoEvents lets the bar and label repaint during long creation work.
    ''' </summary>
    Public Sub SetProgress(Value As Integer, Text As String)
        Try
            PgsBar.Value = Value
            LabProgress.Text = Text
        Catch
        End Try
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Recalculates first so the table is current, then needs at least two rows. A radius that
    ''' dblConvert cannot parse shows a message and stops before any control is disabled.
    ''' </summary>
    Private Sub CmdCreateSylaDorTree_Click(sender As Object, e As EventArgs) Handles ButCreateSylaDorTree.Click

        CalculateValues(Me.ListISO, 1, 4, True)


        If ListISO.Items.Count > 1 Then


            Try
                dBendRad = dblConvert(TxtRayonConstant.Text)
            Catch

                MessageBox.Show("Bend radius needed.")
                Exit Sub
            End Try

            ' Main_Load removes this tab, so the Contains check normally skips the selection.
            If Me.TabControl.Controls.Contains(Me.TabSylaDor) Then
                Me.TabControl.SelectedTab = Me.TabSylaDor
            End If
            GrpCreation.Enabled = False

            ButCreateSylaDorTree.Enabled = False
            ButCopyBas.Enabled = False
            ButSuivant.Enabled = ButCopyBas.Enabled
            TxtX.Enabled = False
            TxtY.Enabled = TxtX.Enabled
            TxtZ.Enabled = TxtX.Enabled
            TxtRayon.Enabled = TxtX.Enabled
            ListISO.Enabled = False

            Application.DoEvents()

            SetProgress(0, Lang_PWI_CreateNewProject)

            ' Leaves room for three steps per row plus fixed steps; for 6 rows the maximum is 6 *
            ' 3 + 4 = 22.
            PgsBar.Maximum = (ListISO.Items.Count * 3) + 4

            ListFeaturePoint = Me.CreateSylaDorSession(Lang_PWI_GroupProbing)

            ' CreateSylaDorSession returns Nothing when no feature points were made, and then no
            ' alignment or result group is built. Clearing ActiveGroup afterwards keeps later
            ' items out of the result group.
            If Not ListFeaturePoint Is Nothing Then
                SetProgress(PgsBar.Value + 1, Lang_PWI_BestFit)
                Dim oBestFit As SylaDor.AlignmentItem = clsPWIObjects.CreateBestFitFromPoints(DOC, Lang_PWI_BestFitName, ListFeaturePoint)
                Me.CreateSylaDorResult(Lang_PWI_GroupResult, oBestFit, ListFeaturePoint)
                DOC.ActiveGroup = Nothing

            End If

            ' In demo mode the creation button stays disabled, so the demonstration tree can be
            ' built only once per session.
            If _IsDemo Then
                Me.ButCreateSylaDorTree.Enabled = False
            Else
                Me.ButCreateSylaDorTree.Enabled = True
            End If

            GrpCreation.Enabled = True
            TabControl.Enabled = True
            ButCopyBas.Enabled = True
            ButSuivant.Enabled = ButCopyBas.Enabled
            TxtX.Enabled = True
            TxtY.Enabled = TxtX.Enabled
            TxtZ.Enabled = TxtX.Enabled
            TxtRayon.Enabled = TxtX.Enabled
            ListISO.Enabled = True
            Me.Button1.Enabled = True
            Me.YBC2Excel.Enabled = False
            Application.DoEvents()

            SetProgress(PgsBar.Maximum, Lang_PWI_End)

        End If

    End Sub

    Private Sub CmdCreerTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCreerTable.Click
        If _IsDemo = False Then
            Try

                ' And evaluates every operand, so CDbl runs even on non-numeric text; the
                ' resulting exception reaches the Catch, which shows the same message. Diameter
                ' and radius must be above 0 and the straight count above 1.
                If IsNumeric(TxtDiamTube.Text) And TxtDiamTube.Text <> "" And CDbl(TxtDiamTube.Text) > 0 And IsNumeric(TxtNbLongueursDroites.Text) And TxtNbLongueursDroites.Text <> "" And CDbl(TxtNbLongueursDroites.Text) > 1 And IsNumeric(TxtRayonConstant.Text) And TxtRayonConstant.Text <> "" And CDbl(TxtRayonConstant.Text) > 0 Then
                    ButCreateSylaDorTree.Enabled = True
                    ListISO.Items.Clear()
                    Application.DoEvents()

                    ' The loop runs from 0 to the count inclusive, giving one more row than
                    ' straights: 5 straights give 6 points, matching the demo table.
                    For i As Int16 = 0 To CInt(TxtNbLongueursDroites.Text)
                        AddNewLine()
                        Application.DoEvents()

                    Next

                Else
                    MsgBox(Lang_Msg_CheckInputData, MsgBoxStyle.Exclamation, Lang_Msg_Error1)
                    Exit Sub
                End If

            Catch ex As Exception
                MsgBox(Lang_Msg_CheckInputData, MsgBoxStyle.Exclamation, Lang_Msg_Error1)
                Exit Sub
            End Try

            ' Once the table exists the size inputs are locked, so the row count cannot drift from
            ' TxtNbLongueursDroites.
            ButCreerTable.Enabled = False
            Me.PnlCreate.Enabled = True

            TxtNbLongueursDroites.Enabled = False
            TxtDiamTube.Enabled = False
            TxtRayonConstant.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Copies X, Y and Z of the selected row into the next row, then moves the selection there. On
    ''' the last row the Index + 1 lookup throws, and the Catch leaves everything unchanged.
    ''' </summary>
    Private Sub CmdCopyBas_Click(sender As Object, e As EventArgs) Handles ButCopyBas.Click

        Try
            ListISO.Items(ListISO.SelectedItems(0).Index + 1).SubItems(1).Text = ListISO.Items(ListISO.SelectedItems(0).Index).SubItems(1).Text
            ListISO.Items(ListISO.SelectedItems(0).Index + 1).SubItems(2).Text = ListISO.Items(ListISO.SelectedItems(0).Index).SubItems(2).Text
            ListISO.Items(ListISO.SelectedItems(0).Index + 1).SubItems(3).Text = ListISO.Items(ListISO.SelectedItems(0).Index).SubItems(3).Text

            CmdSuivant_Click(Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' On the last row the selection stays put, but the recalculation still runs.
    ''' </summary>
    Private Sub CmdSuivant_Click(sender As Object, e As EventArgs) Handles ButSuivant.Click
        Try
            ListISO.Items(ListISO.SelectedItems(0).Index + 1).Selected = True
        Catch ex As Exception

        End Try
        CalculateValues(Me.ListISO, 1, 4, True)
    End Sub


    ''' <summary>
    ''' Keeps the formatted diameter in ValDiam, which the other handlers read instead of the raw
    ''' text.
    ''' </summary>
    Private Sub TxtDiamTube_Validated(sender As Object, e As EventArgs) Handles TxtDiamTube.Validated
        Try
            ValDiam = FormatNum(TxtDiamTube.Text, iNumberOfDigits, ".", 2)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TxtNbLongueursDroites_Validated(sender As Object, e As EventArgs) Handles TxtNbLongueursDroites.Validated

        Try

            Dim dNumberOfStraights As Double = dblConvert(TxtNbLongueursDroites.Text)
            ' Math.Round rounds halves to the nearest even number, so 2.5 becomes 2 and 3.5
            ' becomes 4; text that dblConvert cannot parse leaves the box unchanged.
            TxtNbLongueursDroites.Text = Math.Round(dNumberOfStraights)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Demo mode ignores New, Open and Save, so the fixed demonstration table cannot be replaced or
    ''' written out.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles ButNew.Click
        If _IsDemo = False Then
            NewForm()

            ' Picks up whatever document is active now, since the user may have opened another one
            ' after Main_Load.
            If Not PWIApp.ActiveDocument Is Nothing Then

                DOC = PWIApp.ActiveDocument
                Me.btnUsePWI.Enabled = True


            End If
            SetMyTitle("", False)
        End If
    End Sub

    Private Sub CmdOpen_Click(sender As Object, e As EventArgs) Handles ButOpen.Click
        If _IsDemo = False Then
            If Me.TabControl.Controls.Contains(Me.TabCreate) Then
                Me.TabControl.SelectedTab = Me.TabCreate
            End If

            LoadDataFromFile()
        End If
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles ButSave.Click
        If _IsDemo = False Then
            SaveDataToFileXML3000()
        End If
    End Sub

    Private Sub ButTopMost_Click(sender As Object, e As EventArgs) Handles ButTopMost.Click
        ' Any Tag other than "ON", including an unset one, counts as off, so the first click turns
        ' TopMost on.
        If ButTopMost.Tag = "ON" Then
            Me.TopMost = False
            ButTopMost.Tag = "OFF"
            ButTopMost.Image = My.Resources.Images.TopMostOff
        Else
            Me.TopMost = True
            ButTopMost.Tag = "ON"
            ButTopMost.Image = My.Resources.Images.TopMostOn
        End If

    End Sub
    ''' <summary>
    ''' Opens the help PDF when present and always shows the About box. The form drops TopMost so
    ''' the About box can sit above it, and its location is kept in opointAbout.
    ''' </summary>
    Private Sub ButAbout_Click(sender As Object, e As EventArgs) Handles ButAbout.Click
        Dim sPDF = App_path & "\lang\English\PITube_Help.pdf"
        If File.Exists(sPDF) Then
            Process.Start(sPDF)
        End If
        Me.Refresh()
        opointAbout = Me.Location
        Me.TopMost = False

        AboutBox1.TopMost = True
        AboutBox1.Show()
    End Sub

    ''' <summary>
    ''' GetProcessesByName returns an empty array when no process matches, so the result is True
    ''' only for at least one running process with that name.
    ''' </summary>
    Public Function ProcesExist(ProcessName As String) As Boolean
        ' ProcessName is something like "notepad"
        Dim p0() As Process = System.Diagnostics.Process.GetProcessesByName(ProcessName)

        If p0 Is Nothing OrElse p0.Length = 0 Then
            ProcesExist = False
        Else
            ProcesExist = True
        End If
    End Function

    ''' <summary>
    ''' For example SetMyTitle("TUBE15EP150", True) yields the base title, "   -   TUBE15EP150",
    ''' then "         (Demonstration)"; an empty text adds only the base title.
    ''' </summary>
    Private Sub SetMyTitle(sText As String, Optional Demo As Boolean = False)
        Me.Text = "SylaDor Tube 2021 (v" & Application.ProductVersion & ")"
        If sText.Trim <> "" Then
            Me.Text &= "   -   " & sText
        End If
        If Demo Then
            Me.Text &= "         (Demonstration)"
        End If
    End Sub

    ''' <summary>
    ''' The first loop sums each straight between consecutive points, minus a tangent setback at
    ''' each end of R * tan(angle / 2) using dCombinedRad. The second loop adds a bend arc at each
    ''' interior point. With fewer than two rows the result is 0, and with two rows there is no arc.
    ''' </summary>
    Public Function CalculateUnWrapTubeLength(ControleList As ListView, iStartPointSubItemNumber As Integer, iAngleSubItem As Integer) As Double

        Dim i As Int16 = 0 ' Compteur
        Dim X1, Y1, Z1, X2, Y2, Z2, X3, Y3, Z3 As Double

        CalculateUnWrapTubeLength = 0
        For i = 0 To (ControleList.Items.Count - 2)
            X1 = dblConvert(ControleList.Items(i).SubItems(iStartPointSubItemNumber).Text)
            Y1 = dblConvert(ControleList.Items(i).SubItems(iStartPointSubItemNumber + 1).Text)
            Z1 = dblConvert(ControleList.Items(i).SubItems(iStartPointSubItemNumber + 2).Text)
            X2 = dblConvert(ControleList.Items(i + 1).SubItems(iStartPointSubItemNumber).Text)
            Y2 = dblConvert(ControleList.Items(i + 1).SubItems(iStartPointSubItemNumber + 1).Text)
            Z2 = dblConvert(ControleList.Items(i + 1).SubItems(iStartPointSubItemNumber + 2).Text)
            Dim longueur As Double = MathTools.DistanceBetween2Points(X1, Y1, Z1, X2, Y2, Z2)

            Dim enlever1 As Double
            Dim enlever2 As Double
            Try
                ' A cell that cannot be converted makes the setback 0. With R = 30 and a 90 degree
                ' angle the setback is 30 * tan(45°) = 30.
                enlever1 = dCombinedRad * Math.Tan(dblConvert(ControleList.Items(i).SubItems(iAngleSubItem).Text) / 2 * Math.PI / 180)


            Catch ex As Exception
                enlever1 = 0
            End Try

            Try

                enlever2 = dCombinedRad * Math.Tan(dblConvert(ControleList.Items(i + 1).SubItems(iAngleSubItem).Text) / 2 * Math.PI / 180)

            Catch exe As Exception
                enlever2 = 0
            End Try

            CalculateUnWrapTubeLength += longueur - enlever1 - enlever2

        Next

        Dim ArcLength As Double
        Dim Angle As Double
        For i = 1 To (ControleList.Items.Count - 2)
            X1 = dblConvert(ControleList.Items(i - 1).SubItems(iStartPointSubItemNumber).Text)
            Y1 = dblConvert(ControleList.Items(i - 1).SubItems(iStartPointSubItemNumber + 1).Text)
            Z1 = dblConvert(ControleList.Items(i - 1).SubItems(iStartPointSubItemNumber + 2).Text)
            X2 = dblConvert(ControleList.Items(i).SubItems(iStartPointSubItemNumber).Text)
            Y2 = dblConvert(ControleList.Items(i).SubItems(iStartPointSubItemNumber + 1).Text)
            Z2 = dblConvert(ControleList.Items(i).SubItems(iStartPointSubItemNumber + 2).Text)

            X3 = dblConvert(ControleList.Items(i + 1).SubItems(iStartPointSubItemNumber).Text)
            Y3 = dblConvert(ControleList.Items(i + 1).SubItems(iStartPointSubItemNumber + 1).Text)
            Z3 = dblConvert(ControleList.Items(i + 1).SubItems(iStartPointSubItemNumber + 2).Text)

            Angle = MathTools.AngleFrom3Points(X1, Y1, Z1, X2, Y2, Z2, X3, Y3, Z3, 1)
            ' The arc uses the deviation from straight, |180 - Angle|. Collinear points give 180
            ' and thus no arc, while a vertex angle of 90 gives a 90 degree bend, 47.12 long at
            ' radius 30.
            ArcLength = GetArcLength(dCombinedRad, Math.Abs(180 - Angle))
            CalculateUnWrapTubeLength += ArcLength
        Next

    End Function
    ''' <summary>
    ''' Same two-pass sum as CalculateUnWrapTubeLength, but it reads fixed columns: 1 to 3 for
    ''' coordinates, 6 for the angle and each row's own radius in column 7 instead of dCombinedRad.
    ''' </summary>
    Public Function CalculateUnWrapTubeLength_original(ControleList As ListView) As Double

        Dim i As Int16 = 0 ' Compteur
        Dim X1, Y1, Z1, X2, Y2, Z2, X3, Y3, Z3 As Double

        CalculateUnWrapTubeLength_original = 0
        For i = 0 To (ControleList.Items.Count - 2)
            X1 = dblConvert(ControleList.Items(i).SubItems(1).Text)
            Y1 = dblConvert(ControleList.Items(i).SubItems(2).Text)
            Z1 = dblConvert(ControleList.Items(i).SubItems(3).Text)
            X2 = dblConvert(ControleList.Items(i + 1).SubItems(1).Text)
            Y2 = dblConvert(ControleList.Items(i + 1).SubItems(2).Text)
            Z2 = dblConvert(ControleList.Items(i + 1).SubItems(3).Text)
            Dim longueur As Double = MathTools.DistanceBetween2Points(X1, Y1, Z1, X2, Y2, Z2)

            Dim enlever1 As Double
            Dim enlever2 As Double
            Try
                enlever1 = dblConvert(ControleList.Items(i).SubItems(7).Text) * Math.Tan(dblConvert(ControleList.Items(i).SubItems(6).Text) / 2 * Math.PI / 180)

            Catch ex As Exception
                enlever1 = 0
            End Try

            Try

                enlever2 = dblConvert(ControleList.Items(i + 1).SubItems(7).Text) * Math.Tan(dblConvert(ControleList.Items(i + 1).SubItems(6).Text) / 2 * Math.PI / 180)

            Catch exe As Exception
                enlever2 = 0
            End Try

            CalculateUnWrapTubeLength_original += longueur - enlever1 - enlever2

        Next

        Dim ArcLength As Double
        Dim Angle As Double
        For i = 1 To (ControleList.Items.Count - 2)
            X1 = dblConvert(ControleList.Items(i - 1).SubItems(1).Text)
            Y1 = dblConvert(ControleList.Items(i - 1).SubItems(2).Text)
            Z1 = dblConvert(ControleList.Items(i - 1).SubItems(3).Text)
            X2 = dblConvert(ControleList.Items(i).SubItems(1).Text)
            Y2 = dblConvert(ControleList.Items(i).SubItems(2).Text)
            Z2 = dblConvert(ControleList.Items(i).SubItems(3).Text)

            X3 = dblConvert(ControleList.Items(i + 1).SubItems(1).Text)
            Y3 = dblConvert(ControleList.Items(i + 1).SubItems(2).Text)
            Z3 = dblConvert(ControleList.Items(i + 1).SubItems(3).Text)

            Angle = MathTools.AngleFrom3Points(X1, Y1, Z1, X2, Y2, Z2, X3, Y3, Z3, 1)
            ArcLength = GetArcLength(dblConvert(ControleList.Items(i).SubItems(7).Text), Math.Abs(180 - Angle))
            CalculateUnWrapTubeLength_original += ArcLength
        Next

    End Function
    ''' <summary>
    ''' Takes the fraction AngleInDegrees / 360 of the circumference 2πR, for example R = 30 and 90
    ''' degrees gives 2π * 30 / 4 = 47.12, and 360 degrees gives the full circle.
    ''' </summary>
    Public Function GetArcLength(Radius As Double, AngleInDegrees As Double) As Double
        ' Circonference = 2Pi R  
        Return 2 * Math.PI * Radius / 360 * AngleInDegrees

    End Function

End Class
