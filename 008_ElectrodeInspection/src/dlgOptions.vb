' Shows the inspection wizard's options, lets the user edit them and hands them back to
' frmElectrodeInspection. On load it builds TreeView1 from a language-specific XML file, falling
' back to the English one, then fills the combo boxes and copies the shared values from
' frmElectrodeInspection into the controls through LoadParsed. Selecting a tree node shows only
' the group boxes whose names contain a number worked out from the node's position, stacked down
' from a fixed top point. OK checks the angle, copies every control back into
' frmElectrodeInspection, builds matching "Key = value" lines and passes them to CreateConfigDat
' before ParseConfig. Back and closing the window both hide this dialog and show the main form
' again.
Imports System.IO

Public Class dlgOptions
    Dim bDone As Boolean = False
    ''' <summary>
    ''' Top-left point for the first visible group box; it is set to (246, 71) in the Load handler.
    ''' </summary>
    Dim oTopLocationPoint As New Point
    ''' <summary>
    ''' Base directory of the running application, used to locate the options XML files.
    ''' </summary>
    Dim App_Path As String = System.AppDomain.CurrentDomain.BaseDirectory
    Dim strDoesNotExist As String = " does not exist."
    ''' <summary>
    ''' Turns the selected node into a group box number. A top-level node keeps its own index. A
    ''' child node adds its parent's index plus one, so child 2 under top node 1 gives 2 + 1 + 1 =
    ''' 4.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim intIndex As Integer


        Call DisplayPage(e.Node)

        ' SelectedNode is the node that raised this event, the same node as e.Node.
        intIndex = TreeView1.SelectedNode.Index

        Try
            ' A top-level node has no Parent, so this throws; the empty Catch then leaves intIndex
            ' as the node's own index.
            intIndex = intIndex + TreeView1.SelectedNode.Parent.Index + 1
        Catch

        End Try

        ' Point is a structure passed ByVal, so the stacking done inside does not move
        ' oTopLocationPoint. Each selection therefore starts again at the same top point.
        Call MakeGroupBoxVisibleByIndex(intIndex, oTopLocationPoint)
        Me.Refresh()
    End Sub

    Private Sub dlgOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strXMLFile As String
        Dim oSize As New Size
        ' The dialog is forced to a fixed 646 x 665 size, whatever size the designer gave it.
        oSize.Width = 646
        oSize.Height = 665
        Me.Size = oSize
        oTopLocationPoint.X = 246
        oTopLocationPoint.Y = 71

        ' The file name is the language prefix from frmElectrodeInspection.sPILang followed by
        ' "_InspectionWizardOptions1.xml".
        strXMLFile = App_Path + "\" + frmElectrodeInspection.sPILang + "_InspectionWizardOptions1.xml"
        If (Not File.Exists(strXMLFile)) Then
            ' If no file exists for the current language, the English file is used. If that is
            ' also missing, GetElementsFromXMLFile adds no nodes.
            strXMLFile = App_Path & "\English_InspectionWizardOptions1.xml"
        End If
        Call GetElementsFromXMLFile(strXMLFile)
        ' All group boxes start hidden; one only appears once a tree node is selected.
        MakeAllGroupBoxesVisibleFalse()
        ' These item texts must match the values stored in ElectrodeFlavour, because LoadParsed
        ' selects the item by value.
        cbElectrodeFlavour.Items.Add("GF")
        cbElectrodeFlavour.Items.Add("OPS Ingersoll")
        cbElectrodeFlavour.Items.Add("CERTA")
        cbElectrodeFlavour.Items.Add("Flextronix")
        cbElectrodeFlavour.Items.Add("Offset")
        cbElectrodeFlavour.Items.Add("None")

        cbElectrodeFlavour.SelectedText = "GF"

        ' The axis defaults to X and the angle to 180 here. LoadParsed then overwrites both with
        ' the shared values.
        cmbAxis.Items.Add("Z")
        cmbAxis.Items.Add("X")
        cmbAxis.Items.Add("Y")
        cmbAxis.SelectedItem = "X"
        txtAngle.Text = "180"

        Me.TopMost = True
        ' Must run after the combo items above are added, since it sets SelectedItem on those
        ' combos by value.
        LoadParsed()
        Dim oLocalizedData As New Localise
        Try
            ' Any failure in translation is swallowed, so the dialog still opens with its
            ' untranslated text.
            oLocalizedData.LoadTextFileForTranslation(Me)
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Only checks direct children of the form. It matches the exact type name "GroupBox", so a
    ''' group box nested in another container is not hidden.
    ''' </summary>
    Sub MakeAllGroupBoxesVisibleFalse()
        For Each oControl As Control In Me.Controls
            If oControl.GetType.Name = "GroupBox" Then
                CType(oControl, GroupBox).Visible = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Shows every top-level group box whose name contains the digits of i and hides the rest. The
    ''' shown boxes are placed one below another in Controls order with 10 pixels between them. With
    ''' a top Y of 71, a first box 200 high puts the next box at 71 + 200 + 10 = 281.
    ''' </summary>
    Private Sub MakeGroupBoxVisibleByIndex(ByVal i As Integer, ByVal oLocationPoint As Point)
        Dim oGroupBox As GroupBox = Nothing
        Dim iCount As Integer = 0
        Dim oPosition As New Point
        Dim iBottom As Integer
        iBottom = oLocationPoint.Y
        For Each oControl As Control In Me.Controls
            If oControl.GetType.Name = "GroupBox" Then
                oGroupBox = oControl
                ' InStr turns i into text and matches it anywhere in the name, so i = 1 also
                ' matches names containing "10" or "12".
                If InStr(oControl.Name, i) > 0 Then
                    CType(oGroupBox, GroupBox).Visible = True
                    oGroupBox.Location = oLocationPoint
                    iCount = iCount + 1
                    ' iBottom is the top of the next box: the current top plus this box's height
                    ' plus a 10-pixel gap.
                    iBottom = iBottom + oGroupBox.Size.Height + 10
                    oLocationPoint.Y = iBottom
                Else
                    CType(oGroupBox, GroupBox).Visible = False
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Shows the given box at the given position and repaints the form.
    ''' </summary>
    Sub MakeGroupBoxVisible(ByVal oGroupBox As GroupBox, ByVal oPosition As Point)
        oGroupBox.Visible = True
        oGroupBox.Location = oPosition
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Adds a top-level node with the given text and returns it. Empty text adds nothing and
    ''' returns Nothing.
    ''' </summary>
    Private Function PopulateTreeMainNode(ByVal sNodeText As String) As TreeNode

        Dim rootNode As TreeNode = Nothing
        If sNodeText <> String.Empty Then
            rootNode = TreeView1.Nodes.Add(sNodeText)
            Return rootNode
        Else
            Return rootNode
        End If

    End Function
    ''' <summary>
    ''' Shows the node's text as the page title and repaints.
    ''' </summary>
    Private Sub DisplayPage(ByVal oNode As TreeNode)
        lblPageTitle.Text = oNode.Text
        Select Case oNode.Text
            Case "Job manager"
        End Select
        lblPageTitle.Text = oNode.Text
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Each element directly under the XML root becomes a top-level tree node, with underscores
    ''' turned into spaces. Each child node of that element becomes a child tree node in the same
    ''' way. For example, &lt;Job_manager&gt;&lt;Input_from/&gt;&lt;/Job_manager&gt; gives "Job
    ''' manager" with the child "Input from".
    ''' </summary>
    Public Sub GetElementsFromXMLFile(ByVal sXMLFile As String)
        Dim iIndex As Integer
        Dim sControls() As String
        ReDim Preserve sControls(0 To 0)
        sControls(0) = "1"
        Dim strElement As String = ""
        Dim oTreeNode As TreeNode = Nothing
        Dim oParentTreeNode As TreeNode = Nothing
        Dim iCountParentNode As Integer = 0
        Dim XMLDocument As New System.Xml.XmlDocument

        If File.Exists(sXMLFile) Then
            Try
                XMLDocument.Load(sXMLFile)
            Catch ex As Exception
                ' If the file cannot be parsed, the load error is shown and no nodes are added.
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try

            ' "*" selects element children only, so comments and text directly under the root
            ' produce no nodes.
            For Each XMLnode As Xml.XmlNode In XMLDocument.DocumentElement.SelectNodes("*")
                iCountParentNode = iCountParentNode + 1

                strElement = Replace(XMLnode.Name, "_", " ")
                oTreeNode = PopulateTreeMainNode(strElement)

                ' ChildNodes also includes text nodes, which the XML library names "#text"; an
                ' element holding plain text therefore adds a "#text" child node.
                If XMLnode.HasChildNodes Then
                    oTreeNode = SelectNode(TreeView1, oTreeNode.Text)
                    For iIndex = 0 To XMLnode.ChildNodes.Count - 1
                        Dim strChildElement As String = Replace(XMLnode.ChildNodes(iIndex).Name, "_", " ")
                        oTreeNode.Nodes.Add(strChildElement)
                    Next
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Walks only the top-level nodes and compares each node's Tag with sTag. On a match, setting
    ''' SelectedNode also raises AfterSelect.
    ''' </summary>
    Private Function SelectNode(ByVal oTreeView As TreeView, ByVal sTag As String) As TreeNode
        Dim oTreeNode As TreeNode = Nothing
        For Each oTreeNode In oTreeView.Nodes
            If oTreeNode.Tag = sTag Then
                oTreeView.SelectedNode = oTreeNode
                Exit For
            End If
        Next
        Return oTreeNode
    End Function

#Region "Button event handlers"

    ''' <summary>
    ''' Hides rather than closes, so the dialog keeps its control values. Nothing typed here is
    ''' saved to frmElectrodeInspection.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click

        Me.Hide()
        frmElectrodeInspection.Show()

    End Sub

    ''' <summary>
    ''' Loads all the values from Config.Dat into this form.
    ''' </summary>
    Public Sub LoadParsed()
        chkJobDetailsInExportFileName.Checked = frmElectrodeInspection.IncludeJobDetailsInExportFileName
        chkDateInExportFileName.Checked = frmElectrodeInspection.IncludeDateInExportFileName

        ' Selects by value, so only one of the six flavour texts added in the Load handler can be
        ' matched.
        cbElectrodeFlavour.SelectedItem = frmElectrodeInspection.ElectrodeFlavour

        ' These are the same four strings that btnOK_Click stores. Any other value leaves the
        ' radio buttons as they were.
        Select Case frmElectrodeInspection.ImportJobDetailsFrom
            Case "File"
                txtJobDetailsInputFileName.Text = frmElectrodeInspection.InputFileName
                optInputFromFile.Checked = True
            Case "Manual"
                optManualInput.Checked = True
            Case "BarCode"
                optBarCodeScanner.Checked = True
            Case "Arguments"
                optFromArguments.Checked = True
        End Select

        txtAlignmentsFolder.Text = frmElectrodeInspection.CHUCKAlignmentsFolder
        txtE_alignment.Text = frmElectrodeInspection.E_Alignment
        txtW_alignment.Text = frmElectrodeInspection.W_Alignment

        chkOpenResultsInNotepad.Checked = frmElectrodeInspection.OpenResultsFileInNotepad
        chkExploreResultsInFolder.Checked = frmElectrodeInspection.ExploreResultsFileFolder
        chkRecalibrateAfterDays.Checked = frmElectrodeInspection.RecalibrateAfterDays
        ' Value must lie between the control's Minimum and Maximum, or NumericUpDown throws.
        NumericUpDown1Days.Value = frmElectrodeInspection.NumberOfDays

        txtPPathSafeZ.Text = frmElectrodeInspection.PPathSafeZ
        txtPrefixElectrode.Text = frmElectrodeInspection.sPrefix_e
        txtPrefixWorkpiece.Text = frmElectrodeInspection.sPrefix_w
        txtResultsTemplateFile.Text = frmElectrodeInspection.ExportFileTemplate
        txtResultsFolder.Text = frmElectrodeInspection.ResultsFolder
        txtE_alignment.Text = frmElectrodeInspection.E_Alignment
        txtW_alignment.Text = frmElectrodeInspection.W_Alignment
        chkAllowOffset.Checked = frmElectrodeInspection.AllowOffset
        chkConventionalOutput.Checked = frmElectrodeInspection.ConventionalOutput
        chkAddCADViewImage.Checked = frmElectrodeInspection.gAddCADViewImage
        chkCreatePWIAndRun.Checked = frmElectrodeInspection.CreatePWIandRun
        txtResultsFileName.Text = frmElectrodeInspection.ExportResultsToNonExistingFileName
        txtCADFilesFolder.Text = frmElectrodeInspection.CADFilesFolder
        txtOutputFolderPath.Text = frmElectrodeInspection.OutputFolder
        ' Checking rdCreateBFAuto raises its CheckedChanged handler, which shows the spark gap
        ' combo and fills it. Checking rdCreateBFManually hides the combo and its label through
        ' its own handler.
        Select Case frmElectrodeInspection.BFAuto
            Case "1"
                rdCreateBFAuto.Checked = True
                Call LoadSparkGapOptions()
                cmbSparkGap.SelectedItem = frmElectrodeInspection.BFItems

            Case "0"
                rdCreateBFManually.Checked = True
        End Select

        chkCopyTranslationToUUDatum.Checked = frmElectrodeInspection.bCopyTranslationToUUDatum
        chkCopyTrodeFileToOutputFolder.Checked = frmElectrodeInspection.bCopyTrodeFileToOutputFolder
        cmbAxis.SelectedItem = frmElectrodeInspection.RobotRotationAxis
        txtAngle.Text = frmElectrodeInspection.RobotRotationAngle
    End Sub

    ''' <summary>
    ''' Loads the spark gap options for the best fit into the combo box.
    ''' </summary>
    Public Sub LoadSparkGapOptions()
        ' Clearing first keeps repeated calls, from LoadParsed and from each switch to automatic
        ' best fit, from adding duplicate items.
        cmbSparkGap.Items.Clear()
        cmbSparkGap.Items.Add("0")
        cmbSparkGap.Items.Add("<0")
        cmbSparkGap.Items.Add("All")
        ' An empty stored BFItems defaults the selection to "0".
        If frmElectrodeInspection.BFItems <> "" Then
            cmbSparkGap.SelectedItem = frmElectrodeInspection.BFItems
        Else
            cmbSparkGap.SelectedItem = "0"
        End If
    End Sub

    ''' <summary>
    ''' Copies each control into frmElectrodeInspection and builds one config line per setting.
    ''' strLines has 33 slots (0 to 32), and the normal path fills slots 0 to 31. If none of the
    ''' four input radio buttons is checked, slot 3 stays Nothing and every later line moves down
    ''' one slot.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer = 0
        Dim strLines(32) As String

        ' The check runs before any shared value changes, so an invalid angle leaves all settings
        ' untouched.
        If Not IsNumeric(txtAngle.Text) Then
            MessageBox.Show(txtAngle.Text + " is not a valid angle.")
            Exit Sub
        End If

        frmElectrodeInspection.IncludeJobDetailsInExportFileName = chkJobDetailsInExportFileName.Checked
        strLines(i) = "IncludeJobDetailsInExportFileName = " & chkJobDetailsInExportFileName.Checked.ToString
        i = i + 1

        frmElectrodeInspection.IncludeDateInExportFileName = chkDateInExportFileName.Checked.ToString
        strLines(i) = "IncludeDateInExportFileName = " & chkDateInExportFileName.Checked.ToString
        i = i + 1

        ' Uses the combo's Text rather than SelectedItem.
        frmElectrodeInspection.ElectrodeFlavour = cbElectrodeFlavour.Text
        strLines(i) = "ElectrodeFlavour = " & frmElectrodeInspection.ElectrodeFlavour
        i = i + 1

        If optInputFromFile.Checked = True Then
            strLines(i) = "InputFrom = File"
            i = i + 1

            ' If the file is missing, CheckFileExists clears the text box, an empty InputFromFile
            ' line is written and ImportJobDetailsFrom keeps its old value.
            If CheckFileExists(txtJobDetailsInputFileName) Then
                strLines(i) = "InputFromFile = " & txtJobDetailsInputFileName.Text
                frmElectrodeInspection.ImportJobDetailsFrom = "File"
                frmElectrodeInspection.InputFileName = txtJobDetailsInputFileName.Text
            Else
                strLines(i) = "InputFromFile = "
            End If

        ElseIf optManualInput.Checked = True Then
            strLines(i) = "InputFrom = Manual"
            i = i + 1
            strLines(i) = "InputFromFile = "
            frmElectrodeInspection.ImportJobDetailsFrom = "Manual"
        ElseIf optBarCodeScanner.Checked = True Then
            strLines(i) = "InputFrom = BarCode"
            i = i + 1
            strLines(i) = "InputFromFile = "
            frmElectrodeInspection.ImportJobDetailsFrom = "BarCode"
        ElseIf optFromArguments.Checked = True Then
            strLines(i) = "InputFrom = Arguments"
            i = i + 1
            strLines(i) = "InputFromFile = "
            frmElectrodeInspection.ImportJobDetailsFrom = "Arguments"
        End If
        ' Every branch above leaves i on its InputFromFile slot, so one shared increment moves
        ' past it.
        i = i + 1

        ' Path checks use CheckDirectoryExists and CheckFileExists, which clear the text box on
        ' failure. A missing path therefore shows up empty in the dialog and is written as an
        ' empty value.
        If CheckDirectoryExists(txtAlignmentsFolder) Then
            frmElectrodeInspection.CHUCKAlignmentsFolder = txtAlignmentsFolder.Text
            strLines(i) = "CHUCKAlignmentsFolder = " & txtAlignmentsFolder.Text
        Else
            strLines(i) = "CHUCKAlignmentsFolder = "
        End If
        i = i + 1


        ' An existing file with a non-alignment extension only shows a message. Its line and the
        ' shared value keep the old path.
        If CheckFileExists(txtE_alignment) Then
            ' is file alignmetn file. iges or MatrixAlignment format
            If CheckFileIsAlignment(txtE_alignment.Text) Then
                frmElectrodeInspection.E_Alignment = txtE_alignment.Text
                strLines(i) = "E_alignment = " & txtE_alignment.Text
            Else
                strLines(i) = "E_alignment = " & frmElectrodeInspection.E_Alignment
                MessageBox.Show(txtE_alignment.Text + " E_Alignment is not an alignment file.")
            End If
        Else
            strLines(i) = "E_alignment = "
        End If
        i = i + 1

        ' Same rules as E_alignment: a missing file writes an empty value, and a file with another
        ' extension keeps the old value and shows a message.
        If CheckFileExists(txtW_alignment) Then
            If CheckFileIsAlignment(txtW_alignment.Text) Then
                frmElectrodeInspection.W_Alignment = txtW_alignment.Text
                strLines(i) = "W_alignment = " & txtW_alignment.Text
            Else
                strLines(i) = "W_alignment = " & frmElectrodeInspection.W_Alignment
                MessageBox.Show(txtW_alignment.Text + " is not an alignment file.")
            End If
        Else
            strLines(i) = "W_alignment = "
        End If
        i = i + 1

        frmElectrodeInspection.OpenResultsFileInNotepad = chkOpenResultsInNotepad.Checked
        strLines(i) = "OpenResultsFileInNotepad = " & chkOpenResultsInNotepad.Checked.ToString
        i = i + 1

        frmElectrodeInspection.ExploreResultsFileFolder = chkExploreResultsInFolder.Checked
        strLines(i) = "ExploreResultsFileFolder = " & chkExploreResultsInFolder.Checked.ToString
        i = i + 1

        frmElectrodeInspection.RecalibrateAfterDays = chkRecalibrateAfterDays.Checked
        strLines(i) = "RecalibrateAfterDays = " & chkRecalibrateAfterDays.Checked.ToString
        i = i + 1

        frmElectrodeInspection.NumberOfDays = NumericUpDown1Days.Value
        strLines(i) = "NumberOfDays = " & NumericUpDown1Days.Value.ToString
        i = i + 1

        ' The shared value goes through s_CorrectDecimalSeparator_write, but the config line gets
        ' the text exactly as typed.
        frmElectrodeInspection.PPathSafeZ = frmElectrodeInspection.s_CorrectDecimalSeparator_write(txtPPathSafeZ.Text)
        strLines(i) = "PPathSafeZ = " & txtPPathSafeZ.Text
        i = i + 1

        frmElectrodeInspection.sPrefix_e = txtPrefixElectrode.Text
        strLines(i) = "PrefixElectrode = " & txtPrefixElectrode.Text
        i = i + 1

        frmElectrodeInspection.sPrefix_w = txtPrefixWorkpiece.Text
        strLines(i) = "PrefixWorkpiece = " & txtPrefixWorkpiece.Text
        i = i + 1

        If CheckFileExists(txtResultsTemplateFile) Then
            frmElectrodeInspection.ExportFileTemplate = txtResultsTemplateFile.Text
            strLines(i) = "ResultsTemplateFile = " & txtResultsTemplateFile.Text
        Else
            strLines(i) = "ResultsTemplateFile = "
        End If
        i = i + 1

        If CheckDirectoryExists(txtResultsFolder) Then
            frmElectrodeInspection.ResultsFolder = txtResultsFolder.Text
            ' A valid results folder also becomes ExportResultsTo.
            frmElectrodeInspection.ExportResultsTo = txtResultsFolder.Text
            strLines(i) = "ResultsFolder = " & txtResultsFolder.Text
        Else
            strLines(i) = "ResultsFolder = "

        End If
        i = i + 1


        frmElectrodeInspection.AllowOffset = chkAllowOffset.Checked
        strLines(i) = "AllowOffset = " & chkAllowOffset.Checked.ToString
        i = i + 1

        frmElectrodeInspection.CreatePWIandRun = chkCreatePWIAndRun.Checked
        strLines(i) = "CreatePWIAndRun = " & chkCreatePWIAndRun.Checked.ToString
        i = i + 1

        frmElectrodeInspection.ExportResultsToNonExistingFileName = txtResultsFileName.Text
        strLines(i) = "ExportResultsToNonExistingFileName = " & txtResultsFileName.Text
        i = i + 1

        frmElectrodeInspection.ConventionalOutput = chkConventionalOutput.Checked
        strLines(i) = "ConventionalOutput = " & frmElectrodeInspection.ConventionalOutput.ToString
        i = i + 1

        ' A blank line and then the "[CAD Inspection]" header, so the keys after it belong to that
        ' section.
        strLines(i) = ""
        i = i + 1

        strLines(i) = "[CAD Inspection]"
        i = i + 1

        frmElectrodeInspection.gAddCADViewImage = chkAddCADViewImage.Checked
        strLines(i) = "AddCADViewImage = " & frmElectrodeInspection.gAddCADViewImage.ToString
        i = i + 1

        ' Neither the CAD files folder nor the output folder is checked for existence; both are
        ' stored as typed.
        frmElectrodeInspection.CADFilesFolder = txtCADFilesFolder.Text
        strLines(i) = "CADFilesFolder = " & txtCADFilesFolder.Text
        i = i + 1

        frmElectrodeInspection.OutputFolder = txtOutputFolderPath.Text
        strLines(i) = "OutputFolder = " & txtOutputFolderPath.Text
        i = i + 1

        If rdCreateBFAuto.Checked = True Then
            frmElectrodeInspection.BFAuto = "1"
            strLines(i) = "BestFitAuto = 1"
        Else
            frmElectrodeInspection.BFAuto = "0"
            strLines(i) = "BestFitAuto = 0"
        End If
        i = i + 1

        ' BFItems is written whether best fit is automatic or manual.
        frmElectrodeInspection.BFItems = cmbSparkGap.SelectedItem.ToString
        strLines(i) = "BFItems = " + cmbSparkGap.SelectedItem.ToString
        i = i + 1

        frmElectrodeInspection.bCopyTranslationToUUDatum = chkCopyTranslationToUUDatum.Checked
        strLines(i) = "CopyTranslationToUUDatum = " & chkCopyTranslationToUUDatum.Checked.ToString
        i = i + 1

        frmElectrodeInspection.bCopyTrodeFileToOutputFolder = chkCopyTrodeFileToOutputFolder.Checked
        strLines(i) = "CopyTrodeFileToOutputFolder = " & chkCopyTrodeFileToOutputFolder.Checked.ToString
        i = i + 1

        frmElectrodeInspection.RobotRotationAxis = cmbAxis.Text
        strLines(i) = "RobotRotationAxis = " & frmElectrodeInspection.RobotRotationAxis
        i = i + 1

        ' The angle text was checked as numeric at the start of this handler.
        frmElectrodeInspection.RobotRotationAngle = CDbl(txtAngle.Text)
        strLines(i) = "RobotRotationAngle = " & txtAngle.Text
        i = i + 1

        ' The new lines go to CreateConfigDat before ParseConfig is called, and only then is the
        ' dialog hidden.
        frmElectrodeInspection.CreateConfigDat(strLines)
        frmElectrodeInspection.ParseConfig()
        Me.Hide()
        ' The main form adjusts its options for the chosen flavour before it is shown again.
        frmElectrodeInspection.RelevantOptionsForElectrodeFlavour()
        frmElectrodeInspection.Show()
        frmElectrodeInspection.Refresh()
    End Sub
    ''' <summary>
    ''' True only for the extensions .mat, .igs, .ige and .iges. Path.GetExtension keeps the dot,
    ''' and the comparison is case-sensitive, so "a.iges" passes while "a.IGS" or a name with no
    ''' extension fails.
    ''' </summary>
    Public Function CheckFileIsAlignment(ByVal sFile As String) As Boolean
        Dim bOK As Boolean = True
        Dim strExt As String = System.IO.Path.GetExtension(sFile)
        If strExt <> ".mat" Then
            If strExt <> ".igs" Then
                If strExt <> ".ige" Then
                    If strExt <> ".iges" Then
                        bOK = False
                    End If
                End If
            End If
        End If
        Return bOK
    End Function
#End Region

#Region "Event handling for objects"
    ''' <summary>
    ''' Switching best fit to manual hides the spark gap choice.
    ''' </summary>
    Private Sub rdCreateBFManually_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdCreateBFManually.CheckedChanged
        lblItemsToAddToBF.Visible = False
        cmbSparkGap.Visible = False
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Switching best fit to automatic shows the spark gap choice and refills it.
    ''' LoadSparkGapOptions then reselects the stored BFItems or "0".
    ''' </summary>
    Private Sub rdCreateBFAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdCreateBFAuto.CheckedChanged
        lblItemsToAddToBF.Visible = True
        cmbSparkGap.Visible = True
        Call LoadSparkGapOptions()
        Me.Refresh()
    End Sub
#End Region

#Region "Utility functions"
    ''' <summary>
    ''' Returns whether the box holds an existing directory. On failure it also empties the box,
    ''' which callers rely on to show the rejected value as blank.
    ''' </summary>
    Private Function CheckDirectoryExists(ByVal txtBox As TextBox) As Boolean
        If System.IO.Directory.Exists(txtBox.Text) Then
            Return True
        Else
            txtBox.Text = ""
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same as CheckDirectoryExists, but for a file: on failure it empties the box.
    ''' </summary>
    Private Function CheckFileExists(ByVal txtBox As TextBox) As Boolean
        If System.IO.File.Exists(txtBox.Text) Then
            Return True
        Else
            txtBox.Text = ""
            Return False
        End If
    End Function

#End Region

#Region "Browse buttons and functions"
    'BROWSE ALIGNMENTS FOLDER
    Private Sub btnAlignmentsFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignmentsFolder.Click
        ' Runs before ShowDialog so the browser opens at the folder already in the box.
        Call SetInitialFolder(txtAlignmentsFolder, FolderBrowserDialog1)


        ' After Cancel the box is left as it is.
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK AndAlso FolderBrowserDialog1.SelectedPath <> "" Then
            ' A chosen path that does not exist reverts the box's last edit instead.
            If System.IO.Directory.Exists(FolderBrowserDialog1.SelectedPath) Then
                txtAlignmentsFolder.Text = FolderBrowserDialog1.SelectedPath
            Else
                txtAlignmentsFolder.Undo()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starts the folder browser at the box's folder when it exists. Otherwise it undoes the box's
    ''' last edit and leaves the browser's SelectedPath unchanged.
    ''' </summary>
    Private Sub SetInitialFolder(ByVal oTextField As TextBox, ByVal oFolderBrowserDialog As FolderBrowserDialog)
        If IO.Directory.Exists(oTextField.Text) = True Then
            Dim folder As New System.IO.DirectoryInfo(oTextField.Text)
            oFolderBrowserDialog.SelectedPath = folder.FullName
        Else
            oTextField.Undo()
        End If
    End Sub
    Private Sub btnInpuptFilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInpuptFilePath.Click
        ' Clearing FileName first means Cancel leaves it empty, File.Exists is false and the box's
        ' last edit is undone.
        OpenFileDialog1.FileName = ""
        With OpenFileDialog1
            .Title = "Job Details"
            ' OpenFileDialog1 is shared by several buttons, so the Title and Filter set here stay
            ' in effect until another button changes them.
            .Filter = "Text file (*.txt) | *.txt| Dat file (*.dat)| *.dat| All files (*.*)| *.*"
        End With
        OpenFileDialog1.ShowDialog()
        If File.Exists(OpenFileDialog1.FileName) Then
            txtJobDetailsInputFileName.Text = OpenFileDialog1.FileName
        Else
            txtJobDetailsInputFileName.Undo()
        End If
    End Sub
    Private Sub btnAlignmentFile1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignmentFile1.Click
        OpenFileDialog1.FileName = ""
        ' Opens in the alignments folder when it exists, otherwise in the process's current
        ' directory.
        If IO.Directory.Exists(txtAlignmentsFolder.Text) = True Then
            OpenFileDialog1.InitialDirectory = txtAlignmentsFolder.Text
        Else
            OpenFileDialog1.InitialDirectory = System.IO.Directory.GetCurrentDirectory
        End If
        OpenFileDialog1.Title = "Select alignment file"
        OpenFileDialog1.Filter = "MAT file (*.mat)|*.mat|All Files|*.*"
        OpenFileDialog1.ShowDialog()
        If File.Exists(OpenFileDialog1.FileName) Then
            txtE_alignment.Text = OpenFileDialog1.FileName
        Else
            txtE_alignment.Undo()
        End If
    End Sub
    ''' <summary>
    ''' Same as btnAlignmentFile1_Click, but fills the W alignment box.
    ''' </summary>
    Private Sub btnAlignmentFile2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignmentFile2.Click
        OpenFileDialog1.FileName = ""
        If IO.Directory.Exists(txtAlignmentsFolder.Text) = True Then
            OpenFileDialog1.InitialDirectory = txtAlignmentsFolder.Text
        Else
            OpenFileDialog1.InitialDirectory = System.IO.Directory.GetCurrentDirectory
        End If
        OpenFileDialog1.Title = "Select alignment file"
        OpenFileDialog1.Filter = "MAT file (*.mat)|*.mat|All Files|*.*"
        OpenFileDialog1.ShowDialog()
        If File.Exists(OpenFileDialog1.FileName) Then
            txtW_alignment.Text = OpenFileDialog1.FileName
        Else
            txtW_alignment.Undo()
        End If
    End Sub
    Private Sub txtOutputFolderPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutputFolderPath.TextChanged

    End Sub
    ''' <summary>
    ''' Same browse flow as the alignments folder, for the output folder.
    ''' </summary>
    Private Sub btnOutputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputFolder.Click
        Call SetInitialFolder(txtOutputFolderPath, FolderBrowserDialog1)


        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK AndAlso FolderBrowserDialog1.SelectedPath <> "" Then
            If System.IO.Directory.Exists(FolderBrowserDialog1.SelectedPath) Then
                txtOutputFolderPath.Text = FolderBrowserDialog1.SelectedPath
            Else
                txtOutputFolderPath.Undo()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets no Title or Filter, so the dialog reuses whatever a previous browse button left on
    ''' OpenFileDialog1.
    ''' </summary>
    Private Sub btnResultsTemplateFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResultsTemplateFile.Click
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        If File.Exists(OpenFileDialog1.FileName) Then
            txtResultsTemplateFile.Text = OpenFileDialog1.FileName
        Else
            txtResultsTemplateFile.Undo()
        End If
    End Sub
    Private Sub btnOMVOptionFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOMVOptionFile.Click

    End Sub
    ''' <summary>
    ''' Same browse flow as the alignments folder, for the CAD files folder.
    ''' </summary>
    Private Sub btnCADFilesFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCADFilesFolder.Click
        Call SetInitialFolder(txtCADFilesFolder, FolderBrowserDialog1)


        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK AndAlso FolderBrowserDialog1.SelectedPath <> "" Then
            If System.IO.Directory.Exists(FolderBrowserDialog1.SelectedPath) Then
                txtCADFilesFolder.Text = FolderBrowserDialog1.SelectedPath
            Else
                txtCADFilesFolder.Undo()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same browse flow as the alignments folder, for the results folder.
    ''' </summary>
    Private Sub btnResultsFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResultsFolder.Click
        Call SetInitialFolder(txtResultsFolder, FolderBrowserDialog1)

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK AndAlso FolderBrowserDialog1.SelectedPath <> "" Then
            If System.IO.Directory.Exists(FolderBrowserDialog1.SelectedPath) Then
                txtResultsFolder.Text = FolderBrowserDialog1.SelectedPath
            Else
                txtResultsFolder.Undo()
            End If
        End If
    End Sub


#End Region

    Private Sub optInputFromFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optInputFromFile.CheckedChanged

    End Sub

    ''' <summary>
    ''' Keeps the electrode prefix to one character, so typing "AB" leaves "A". Setting Text raises
    ''' this event again, but the length is then 1, so it does not repeat.
    ''' </summary>
    Private Sub txtPrefixElectrode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtPrefixElectrode.TextChanged
        If txtPrefixElectrode.Text.Length > 1 Then
            MessageBox.Show("No longer than 1 charachter please.")

            txtPrefixElectrode.Text = Mid(txtPrefixElectrode.Text, 1, 1)
        End If
    End Sub

    Private Sub txtPrefixWorkpiece_TextChanged(sender As Object, e As EventArgs) Handles txtPrefixWorkpiece.TextChanged

    End Sub

    ''' <summary>
    ''' The conventional output option is shown only for the "GF" flavour.
    ''' </summary>
    Private Sub cbElectrodeFlavour_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbElectrodeFlavour.SelectedIndexChanged
        chkConventionalOutput.Visible = cbElectrodeFlavour.Text.Equals("GF")
    End Sub

    ''' <summary>
    ''' Closing the window goes through the Back handler, so the main form is shown again.
    ''' </summary>
    Private Sub dlgOptions_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        btnBack_Click(sender, e)
    End Sub
End Class
