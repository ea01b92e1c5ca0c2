' A start-up wizard form that reads its settings and the session name and pallet, then hands off
' to the next form or document for the chosen task. On load it reads command-line arguments,
' checks the automation application's product type, reads the config file into shared fields,
' shows chuck-recalibration warnings, localises the text and enables options by electrode flavour.
' On Next it reads the name and pallet, from an input file if one is configured, and acts on the
' checked option button. The shared fields carry these settings to the other forms. The config is
' read by line position, so its line order must not change.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class frmElectrodeInspection

    ''' <summary>
    ''' MANUAL is 0 and each later member takes the next integer, so CALIBRATE_CHUCK here is 7.
    ''' </summary>
    Public Enum INSPECTION_TASK
        MANUAL = 0
        CNC_NOCAD
        CNC_CAD_SESSION_ONLY
        CNC_CAD_TO_THE_END
        OMV_SESSION_ONLY
        OMV_EXPORT_TAPE_IMPORT_RESULTS
        OMV_EXPORT_AUTOMATIC
        CALIBRATE_CHUCK
    End Enum

    ''' <summary>
    ''' Shared and created when the class is first used, so every reference through the class name
    ''' works with this one application object: load checks its product type, Next opens or adds
    ''' documents in it, and Button3 closes them.
    ''' </summary>
    Public Shared g_pi_Start As SylaDor.Application = New SylaDor.Application

    ''' <summary>
    ''' Numbering starts at 1, so the default 0 of g_optionSelected matches no option and falls to
    ''' the Case Else of ResizeForm.
    ''' </summary>
    Public Enum AVAILABLE_OPTIONS
        PRESETTING = 1
        CAD_INSPECTION
        CALIBRATE_CHUCK
        CREATE_NEW_EMPTY_SESSION
        REUSE_PWI_FILE
    End Enum
    ''' <summary>
    ''' Holds an AVAILABLE_OPTIONS value as an Integer; load sets PRESETTING and btnNext_Click sets
    ''' the option that was actually chosen.
    ''' </summary>
    Public Shared g_optionSelected As Integer = 0
    ''' <summary>
    ''' Becomes True once a prefix has been put on the name, which tells AddEorW2Name to strip the
    ''' old prefix before adding the current one.
    ''' </summary>
    Dim m_IsNamePrefixed As Boolean = False
    ''' <summary>
    ''' These defaults only last until ParseConfig, which overwrites both prefixes from config
    ''' entries 13 and 14, even when those entries are empty.
    ''' </summary>
    Public Shared sPrefix_e As String = "E"
    Public Shared sPrefix_w As String = "W"
    Public Shared gIsElectrode As Boolean = True
    Public Shared IncludeDateInExportFileName As Boolean = False
    Public Shared CADFilesFolder As String = ""
    Public Shared OutputFolder As String = ""
    Public Shared BFAuto As String = ""
    Public Shared BFItems As String = ""
    Public Shared CADFilesFolder_temp As String = "C:\temp"
    Public Shared sPILang As String = "English"
    ''' <summary>
    ''' The config file sits under the common application data folder, so all users of the machine
    ''' share one file.
    ''' </summary>
    Dim sConfigPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Autodesk", "SylaDor", "InspectionWizard_config.dat")
    Public Shared PartFilesFolder As String = ""
    Public App_path As String = Application.StartupPath ' filepath for resource files
    Public Shared strAlignmentFile As String = ""
    Public Shared PPathSafeZ As String = ""
    Public Shared CopyTranslationToUUDatum As String = ""
    Public Shared bCopyTranslationToUUDatum As Boolean = False
    Public Shared bCopyTrodeFileToOutputFolder As Boolean = False
    Public Shared CHUCKAlignmentsFolder As String = ""
    Public Shared E_Alignment As String = ""
    Public Shared W_Alignment As String = ""
    Public Shared RecalibrateAfterDays As Boolean = False
    ''' <summary>
    ''' Compared with the number of whole days since the alignment file was last written.
    ''' </summary>
    Public Shared NumberOfDays As Decimal
    Public Shared CreatePWIandRun As Boolean = False
    Public Shared ElectrodeFlavour As String = ""
    Public Shared ImportJobDetailsFrom As String = ""
    Public Shared InputFileName As String = ""
    Public Shared ConventionalOutput As Boolean = False
    Public Shared gAddCADViewImage As Boolean = True
    Public Shared RobotRotationAxis As String = ""
    Public Shared RobotRotationAngle As Double = 0
    ''' <summary>
    ''' Kept as 12.0 when the PPathSafeZ config entry is empty.
    ''' </summary>
    Public Shared dblPPathSafeZ As Double = 12.0
    Public Shared OMVOptionFile As String = ""
    Public Shared ControlNCProgramsFolder As String = ""
    Public Shared ProbeToolName As String = ""
    Public Shared WPCS As String = ""
    Public Shared PrePScriptFile As String = ""
    Public Shared ControlMSRFilesFolder As String = ""
    Public Shared HTMLOverviewReport As String = ""
    Public Shared TipOrCentre As String = ""
    Public Shared sAlignment As String = ""
    Public Shared ExportResultsTo As String = ""
    Public Shared IncludeJobDetailsInExportFileName As Boolean = False
    Public Shared ExportResultsToNonExistingFileName As String = ""
    Public Shared ExploreResultsFileFolder As Boolean = False
    Public Shared OpenResultsFileInNotepad As Boolean = True
    Public Shared ExportFileTemplate As String = ""
    Public Shared ResultsFolder As String = ""
    Public Shared AllowOffset As Boolean = True
    Public Shared sList As List(Of String) = Nothing
    Public Shared bNoCAD As Boolean = True
    Public Shared bSessonOnly As Boolean = False
    Public Shared bOMVon As Boolean = False
    Public Shared sSessionName As String = ""
    Public Shared sPalletName As String = ""
    Public Shared sAlignmentsFolder As String = ""

    ''' <summary>
    ''' Taken from the current culture when the form is created; the two separator helpers compare
    ''' against it.
    ''' </summary>
    Public decimalSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    ''' <summary>
    ''' Instance application object whose Locale GetPILang reads.
    ''' </summary>
    Dim pi As SylaDor.Application = New SylaDor.Application
    Dim oCHUCKDoc As SylaDor.Document = Nothing
    Dim sSelectedMatFile As String = ""
    Dim sCHUCKAlignmentSessionFile As String = ""
    Dim sPath As String = ""
    Public Shared sTempDrive As String

    Public Sub ParseInputFile(ByVal sIF As String)
        ' The name comes after the first "=" on line one and the pallet after the first "=" on
        ' line two; a file of one line sets only the name. A line without "=" is taken whole.
        Dim sLines() As String = File.ReadAllLines(sIF)
        If sLines.Count > 0 Then
            ' For "Name = ABC" InStr gives 5, Mid starts at 6 and yields " ABC", and Trim gives
            ' "ABC".
            txtName.Text = Trim(Mid(sLines(0), InStr(sLines(0), "=") + 1, Len(sLines(0))))
            If sLines.Count > 1 Then txtPallet.Text = Trim(Mid(sLines(1), InStr(sLines(1), "=") + 1, Len(sLines(1))))
        End If
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Returns False when either the pallet or the session name is empty. The shared sPalletName
    ''' and sSessionName are updated on every call, whatever the result. When an input file is
    ''' configured, the text boxes are filled from it and then locked.
    ''' </summary>
    Public Function AssignNameAndPallet() As Boolean
        If InputFileName <> "" Then
            ParseInputFile(InputFileName)
            ' Applies the electrode or workpiece prefix to the name just read, so the file's raw
            ' name never reaches sSessionName.
            AddEorW2Name()
            txtPallet.Enabled = False
            txtName.Enabled = False
            Me.Refresh()
        End If
        sPalletName = txtPallet.Text
        sSessionName = txtName.Text
        If sPalletName = "" Or sSessionName = "" Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Only CALIBRATE_CHUCK gets the wide layout. Every other value, including 0, gets the narrow
    ''' one, and the height is the same in both.
    ''' </summary>
    Public Sub ResizeForm(ByVal iOption As Integer)
        Dim MySize As System.Drawing.Size = New System.Drawing.Size
        Select Case iOption
            Case AVAILABLE_OPTIONS.CALIBRATE_CHUCK
                MySize.Width = 1214
                MySize.Height = 630
            Case Else
                MySize.Width = 521
                MySize.Height = 630
        End Select
        Me.Size = MySize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' AssignNameAndPallet runs first for every option, so the shared name and pallet are refreshed
    ''' even for branches that ignore its result. Only presetting and PWI reuse refuse to go on with
    ''' an empty name or pallet.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Dim bSelected As Boolean = AssignNameAndPallet()

        If radCADInspecttion.Checked = True Then

            g_optionSelected = AVAILABLE_OPTIONS.CAD_INSPECTION
            ResizeForm(g_optionSelected)
            frmMain_PWIOnly.Show()


        ElseIf radRecalibeateCHUCK.Checked = True Then
            g_optionSelected = AVAILABLE_OPTIONS.CALIBRATE_CHUCK
            ' Derives the session file from the alignment file path, e.g. "C:\chucks\E1.mat"
            ' becomes "C:\chucks\E1.pwi"; Replace changes each ".mat" anywhere in the path.
            sCHUCKAlignmentSessionFile = Replace(txAlignment.Text, ".mat", ".pwi")
            If File.Exists(sCHUCKAlignmentSessionFile) Then
                g_pi_Start.Documents.Open(sCHUCKAlignmentSessionFile)
            End If
            ' The alignments form opens whether or not the session file existed. Exit Sub skips
            ' the closing Hide because the form is hidden here already.
            frmAlignments.Show()
            Me.Hide()
            Exit Sub

        ElseIf radCreateNewSession.Checked = True Then
            g_optionSelected = AVAILABLE_OPTIONS.CREATE_NEW_EMPTY_SESSION
            ResizeForm(g_optionSelected)
            ' A new document is added only while seven or fewer are open; with more, nothing is
            ' added, but the Hide at the end still runs.
            If g_pi_Start.Documents.Count <= 7 Then
                g_pi_Start.Documents.Add()
                Me.Hide()
            End If

        ElseIf radPresetting.Checked = True Then
            g_optionSelected = AVAILABLE_OPTIONS.PRESETTING
            ResizeForm(g_optionSelected)
            ' The GF flavour skips the name-and-pallet check, matching
            ' RelevantOptionsForElectrodeFlavour, which disables the project details group for it.
            If bSelected = False And ElectrodeFlavour <> "GF" Then
                MessageBox.Show("Enter name and pallet")
                Exit Sub
            End If
            frmPI2EDM.Show()
            Me.Hide()

        ElseIf radReusePWI.Checked = True Then
            g_optionSelected = AVAILABLE_OPTIONS.REUSE_PWI_FILE
            If bSelected = False Then
                MessageBox.Show("Enter name and pallet")
                Exit Sub
            End If
            ' An exception from showing the form is caught and ignored, and the Hide at the end
            ' still runs.
            Try
                frmPI2EDM.Show()
                Me.Hide()
            Catch

            End Try

        End If
        ' Reached by every branch except chuck calibration and a failed name check, including when
        ' no option button is checked.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Acts only on exactly two arguments and drops the first character of each, e.g. "/123" and
    ''' "/P1" give pallet "P1" and session "E123". Because this runs before ParseConfig, the prefix
    ''' used is still the default one.
    ''' </summary>
    Private Sub ParseCommandLineArgs()
        sList = My.Application.CommandLineArgs.ToList
        If sList.Count = 2 Then
            sSessionName = sList(0).Remove(0, 1)
            sSessionName = sPrefix_e & sSessionName
            radElectrode.Checked = True
            ' Marks the name as prefixed so a later AddEorW2Name swaps the prefix instead of
            ' adding a second one.
            m_IsNamePrefixed = True
            txtName.Text = sSessionName
            sPalletName = sList(1).Remove(0, 1)
            txtPallet.Text = sPalletName
        End If
    End Sub

    ''' <summary>
    ''' Cuts the locale at the first "(" and trims it, e.g. "English (United States)" gives
    ''' "English". A locale without "(" is returned unchanged. The local variable hides the shared
    ''' field; load copies the result into it.
    ''' </summary>
    Public Function GetPILang() As String
        Dim sPILang As String = pi.Locale
        If InStr(sPILang, "(") Then
            sPILang = Mid(sPILang, 1, InStr(sPILang, "(") - 1)
            sPILang = sPILang.TrimEnd
            sPILang = sPILang.TrimStart
        End If
        Dim sLangFile As String = App_path & "\lang\" & Me.Name & "_" & sPILang
        Return sPILang
    End Function


    ''' <summary>
    ''' The order matters. Command-line arguments are read before the config, the config before the
    ''' overdue warnings that use its alignment paths and day limit, and the flavour options are
    ''' applied last so they override the presetting default set here.
    ''' </summary>
    Private Sub frmElectrodeInspection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = True
        Me.MaximizeBox = False
        Me.ShowInTaskbar = True
        Dim pi As SylaDor.Application = New SylaDor.Application

        Try
            sPILang = GetPILang()

        Catch

        End Try

        txtNotifyChuckNeedsReCalibration.Visible = False
        txtNotifyChuckNeedsReCalibration1.Visible = False
        ParseCommandLineArgs()
        Try
            ' Only the two ultimate product types continue. Any other type, or an exception while
            ' reading the type, shows a message and ends the whole application through End.
            Select Case g_pi_Start.ProductType
                Case SylaDor.lcnProductType.lcnPRODUCT_TYPE_ULTIMATE
                Case SylaDor.lcnProductType.lcnPRODUCT_TYPE_ULTIMATE_OMV
                    ' This hide is undone by the Show at the end of the load.
                    Me.Hide()
                Case Else
                    MessageBox.Show("Run ""Make SylaDor...the current version"" and try again.", "Wrong product type or not COM registered version.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
            End Select
        Catch ex As Exception
            MessageBox.Show("Run 'Make SylaDor 2020 the curent version.")
            End
        End Try

        ' Both branches select presetting; an empty name, or an empty pallet below, also makes
        ' that text box editable.
        If sSessionName <> "" Then
            radCADInspecttion.Checked = False
            radPresetting.Checked = True
            g_optionSelected = AVAILABLE_OPTIONS.PRESETTING
        Else
            txtName.ReadOnly = False
            radCADInspecttion.Checked = False
            radPresetting.Checked = True
            g_optionSelected = AVAILABLE_OPTIONS.PRESETTING
        End If
        If sPalletName <> "" Then
            radCADInspecttion.Checked = False
            radPresetting.Checked = True
            g_optionSelected = AVAILABLE_OPTIONS.PRESETTING
        Else
            txtPallet.ReadOnly = False
            radCADInspecttion.Checked = False
            radPresetting.Checked = True
            g_optionSelected = AVAILABLE_OPTIONS.PRESETTING
        End If
        ParseConfig()
        DisplayAlignmentOverdueWarning(E_Alignment, txtNotifyChuckNeedsReCalibration)
        DisplayAlignmentOverdueWarning(W_Alignment, txtNotifyChuckNeedsReCalibration1)

        Dim appLocalise As New Electrode_Inspection.Localise
        ' Translation errors are ignored, so the form keeps its built-in text.
        Try
            Call appLocalise.LoadTextFileForTranslation(Me)
        Catch
        End Try
        appLocalise = Nothing

        Call RelevantOptionsForElectrodeFlavour()
        Me.ShowInTaskbar = True
        ' Hiding and then showing makes the form visible again even when the product check hid it.
        Me.Hide()
        Me.Show()
    End Sub

    ''' <summary>
    ''' Maps the configured flavour to which options are enabled and which is checked. GF and the
    ''' four flavours listed together check CAD inspection, but only GF leaves presetting enabled.
    ''' The remaining named flavour enables everything and checks presetting. Any other value,
    ''' including empty, leaves the controls as load set them.
    ''' </summary>
    Public Sub RelevantOptionsForElectrodeFlavour()
        Select Case ElectrodeFlavour
            Case "GF"
                radPresetting.Enabled = True
                radReusePWI.Enabled = False
                grpProjectDetails.Enabled = False
                grpInspectionType.Enabled = True
                radCADInspecttion.Checked = True
                radPresetting.Checked = False
            Case "OPS Ingersoll"
                radPresetting.Enabled = True
                grpInspectionType.Enabled = True
                radReusePWI.Enabled = True
                grpProjectDetails.Enabled = True
                radCADInspecttion.Checked = False
                radPresetting.Checked = True
            Case "CERTA", "Flextronix", "None", "Offset"
                radPresetting.Enabled = False
                radReusePWI.Enabled = False
                grpProjectDetails.Enabled = False
                grpInspectionType.Enabled = True
                radCADInspecttion.Checked = True
                radPresetting.Checked = False
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' When RecalibrateAfterDays is False the box is not touched, so it stays hidden as load left
    ''' it.
    ''' </summary>
    Public Sub DisplayAlignmentOverdueWarning(ByVal sAlignment As String, ByRef txtBox As TextBox)
        If RecalibrateAfterDays Then
            If AlignmentFileCalibrationOverdue(sAlignment) Then
                txtBox.Visible = True

                txtBox.Text = sAlignment & " overdue!"
            Else
                txtBox.Visible = False
                txtBox.Text = ""
            End If
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Uses the file's last-write time. With NumberOfDays = 3, a file written 3 days and 2 hours
    ''' ago gives Days = 3 and counts as overdue. A missing file is never overdue.
    ''' </summary>
    Public Function AlignmentFileCalibrationOverdue(ByVal sAlignment As String) As Boolean
        If File.Exists(sAlignment) Then
            ' Side effect: the path lands in txAlignment, so when both alignments exist the W path
            ' checked second replaces the E one, and btnNext_Click and Button2 derive the .pwi
            ' from whichever path remains.
            txAlignment.Text = sAlignment
            Dim sDate = FileDateTime(sAlignment)
            If (DateAndTime.Now - sDate).Days >= NumberOfDays Then
                Return True
            Else
                Return False
            End If
        End If
        Return False

    End Function

    ''' <returns>
    ''' String array of folder names existing in folder sPath
    ''' </returns>
    Public Function GetFoldersFromFolder(ByVal sPath As String) As String()
        ' Changes the process-wide current directory before listing, and fails when the folder
        ' does not exist.
        System.IO.Directory.SetCurrentDirectory(sPath)
        Dim mysubfolders() As String = System.IO.Directory.GetDirectories(sPath)
        Return mysubfolders
    End Function

    ''' <returns>
    ''' String array containing names of the files in sPath matching sPattern
    ''' </returns>
    Public Function GetFilesFromFolder(ByVal sPath As String,
                                       ByVal sPattern As String) As String()
        ' Same current-directory side effect as GetFoldersFromFolder.
        System.IO.Directory.SetCurrentDirectory(sPath)
        Dim mysubfiles() As String = System.IO.Directory.GetFiles(sPath, sPattern)
        Return mysubfiles
    End Function

    ''' <summary>
    ''' Fills the combo with bare file names, e.g. "C:\a\E12.mat" gives "E12", selects the first and
    ''' returns it. With no matching files the combo stays empty and "" is returned.
    ''' </summary>
    Public Function FillComboWithFileNames(ByVal sFolder As String,
                                           ByVal sPattern As String,
                                           ByVal oCombo As ComboBox) As String
        FillComboWithFileNames = ""
        oCombo.Items.Clear()
        Dim sFiles() As String = GetFilesFromFolder(sFolder, sPattern)
        If sFiles.Length = 0 Then
        Else
            Dim sFile As String = ""
            For Each sFile In sFiles
                sFile = sFile.Replace(Directory.GetParent(sFile).ToString, "")
                sFile = sFile.Replace("\", "")
                sFile = sFile.Replace(".mat", "")
                oCombo.Items.Add(sFile)
            Next
            oCombo.SelectedItem = oCombo.Items(0).ToString
            FillComboWithFileNames = oCombo.SelectedItem
        End If
    End Function

    ''' <summary>
    ''' Lists subfolder names without their parent path. A missing root or a root with no subfolders
    ''' shows a message and leaves the combo empty.
    ''' </summary>
    Public Sub FillComboWithFolderNames(ByVal sRoot As String, ByVal oCombo As ComboBox)
        oCombo.Items.Clear()
        If Not Directory.Exists(sRoot) Then
            MsgBox("No templates found.", MsgBoxStyle.SystemModal)
            Exit Sub
        End If
        Dim sSubFolders() As String = Directory.GetDirectories(sRoot)
        If sSubFolders.Length = 0 Then
            MessageBox.Show("No alignments subfolders found.")
            Exit Sub
        End If
        For Each sFolder As String In sSubFolders
            sFolder = sFolder.Replace(Directory.GetParent(sFolder).ToString, "")
            sFolder = sFolder.Replace("\", "")
            oCombo.Items.Add(sFolder)
        Next
        oCombo.SelectedItem = oCombo.Items(0).ToString
    End Sub
 
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Hides this form and hands over to the options dialog.
        Me.Hide()
        dlgOptions.Show()
    End Sub

    ''' <summary>
    ''' Errors while closing documents are ignored, then End ends the application.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            g_pi_Start.Documents.Close()
        Catch

        End Try
        End
    End Sub

    ''' <summary>
    ''' Opens the session file paired with the alignment shown in txAlignment, using a separate
    ''' application object.
    ''' </summary>
    Private Sub Button2_Click_2(sender As Object, e As EventArgs) Handles Button2.Click
        Dim sSessionFileFromAlignmentFile As String = Replace(Me.txAlignment.Text, ".mat", ".pwi")
        If File.Exists(sSessionFileFromAlignmentFile) Then
            Dim pi As New SylaDor.Application
            pi.Documents.Open(sSessionFileFromAlignmentFile)
        Else
            MessageBox.Show("No matching document.")
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ResizeForm(AVAILABLE_OPTIONS.PRESETTING)
    End Sub

    Public Sub CreateConfigDat(ByVal contents1 As String())
        ' Creates any missing folders on the path, then overwrites the whole file.
        Directory.CreateDirectory(Path.GetDirectoryName(sConfigPath))
        File.WriteAllLines(sConfigPath, contents1)
    End Sub

    ''' <summary>
    ''' Parses config.dat
    ''' </summary>
    Public Sub ParseConfig()
        Dim strParam() As String
        Try
            If File.Exists(sConfigPath) Then
                strParam = File.ReadAllLines(sConfigPath)
            Else
                MessageBox.Show("No 'InspectionWizard_config.dat'. Creating an empty one...")
                ' A VB bound of 32 gives 33 elements; the last is never assigned.
                Dim contents1(32) As String
                contents1(0) = "IncludeJobDetailsInExportFileName = False"
                contents1(1) = "IncludeDateInExportFileName = False"
                contents1(2) = "ElectrodeFlavour = "
                contents1(3) = "InputFrom = File"
                contents1(4) = "InputFromFile = "
                contents1(5) = "CHUCKAlignmentsFolder = "
                contents1(6) = "E_Alignment = "
                contents1(7) = "W_alignment = "
                contents1(8) = "OpenResultsFileInNotepad = False"
                contents1(9) = "ExploreResultsFileFolder = False"
                contents1(10) = "RecalibrateAfterDays = False"
                contents1(11) = "NumberOfDays = 3"
                contents1(12) = "PPathSafeZ = "
                contents1(13) = "PrefixElectrode = "
                contents1(14) = "PrefixWorkpiece = "
                contents1(15) = "ResultsTemplateFile = "
                contents1(16) = "ResultsFolder = "
                contents1(17) = "AllowOffset = False"
                contents1(18) = "CreatePWIandRun = False"
                contents1(19) = "ExportResultsToNonExistingFileName = "
                contents1(20) = "ConventionalOutput = False"
                contents1(21) = ""
                contents1(22) = "[CAD Inspection] "
                contents1(23) = "AddCADViewImage = True"
                contents1(24) = "CADFilesFolder = "
                contents1(25) = "OutputFolder = "
                contents1(26) = "BestFitAuto = 0"
                contents1(27) = "BFItems = 0"
                contents1(28) = "CopyTranslationToUUDatum = False"
                contents1(29) = "CopyTrodeFileToOutputFolder = False"
                contents1(30) = "RobotRotationAxis = "
                contents1(31) = "RobotRotationAngle = 180"
                CreateConfigDat(contents1)
                strParam = contents1
            End If

            ' Convert.ToBoolean throws on text other than True or False, ending the parse through
            ' the Catch.
            IncludeJobDetailsInExportFileName = Convert.ToBoolean(GetValue(strParam(0)))
            IncludeDateInExportFileName = Convert.ToBoolean(GetValue(strParam(1)))
            ElectrodeFlavour = GetValue(strParam(2))
            ImportJobDetailsFrom = GetValue(strParam(3))
            InputFileName = GetValue(strParam(4))
            CHUCKAlignmentsFolder = GetValue(strParam(5))
            E_Alignment = GetValue(strParam(6))
            W_Alignment = GetValue(strParam(7))
            ' These rely on implicit conversion from the string text to Boolean and Decimal.
            OpenResultsFileInNotepad = (GetValue(strParam(8)))
            ExploreResultsFileFolder = (GetValue(strParam(9)))

            RecalibrateAfterDays = (GetValue(strParam(10)))
            NumberOfDays = (GetValue(strParam(11)))
            ' Separators are changed to the culture's separator before the implicit conversion to
            ' Double, e.g. "12.5" becomes "12,5" on a comma culture, which still reads as 12.5.
            PPathSafeZ = s_CorrectDecimalSeparator_display(GetValue(strParam(12)))
            If Not Equals(PPathSafeZ, "") Then
                dblPPathSafeZ = PPathSafeZ
            End If
            sPrefix_e = (GetValue(strParam(13)))
            sPrefix_w = (GetValue(strParam(14)))
            ExportFileTemplate = (GetValue(strParam(15)))

            ResultsFolder = GetValue(strParam(16))
            ExportResultsTo = ResultsFolder

            AllowOffset = Convert.ToBoolean(GetValue(strParam(17)))
            CreatePWIandRun = Convert.ToBoolean(GetValue(strParam(18)))
            ExportResultsToNonExistingFileName = GetValue(strParam(19))
            ' TryParse sets the target to False when the text does not parse, so a bad entry turns
            ' gAddCADViewImage False below, not its default True.
            Boolean.TryParse(GetValue(strParam(20)), ConventionalOutput)

            Boolean.TryParse(GetValue(strParam(23)), gAddCADViewImage)
            CADFilesFolder = GetValue(strParam(24)) ' Autodesk CAD folder
            ' Folders that do not exist are reset to empty, so later code sees empty rather than a
            ' stale path.
            If Not Directory.Exists(CADFilesFolder) Then CADFilesFolder = ""
            OutputFolder = GetValue(strParam(25))
            If Not Directory.Exists(OutputFolder) Then OutputFolder = ""
            BFAuto = GetValue(strParam(26))
            BFItems = GetValue(strParam(27))

            bCopyTranslationToUUDatum = Convert.ToBoolean(GetValue(strParam(28)))
            bCopyTrodeFileToOutputFolder = Convert.ToBoolean(GetValue(strParam(29)))
            RobotRotationAxis = GetValue(strParam(30))
            RobotRotationAngle = GetValue(strParam(31))

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Runs after the Try, so even after a failed parse a report path that does not name an
        ' existing file is cleared.
        If Not File.Exists(HTMLOverviewReport) Then HTMLOverviewReport = ""
    End Sub

    ''' <summary>
    ''' Parse a line from the config file
    ''' </summary>
    ''' <param name="sLine">Something like: "ParameterName = Value"</param>
    ''' <returns>Returns "Value" </returns>
    Public Function GetValue(ByVal sLine As String) As String
        ' A line without "=" comes back whole and trimmed, because InStr returns 0 and Mid then
        ' starts at 1.
        Dim s1 As String = Mid(sLine, InStr(sLine, "=") + 1)
        Me.Refresh()
        Return Trim(s1)

    End Function

    ''' <summary>
    ''' With prefixes "E" and "W", a prefixed "E123" becomes "W123" when workpiece is selected; an
    ''' unprefixed "123" simply becomes "E123" or "W123". When the prefixes are empty, as the
    ''' generated config leaves them, InStr returns 1, nothing is stripped or added, and the name
    ''' stays unchanged.
    ''' </summary>
    Private Sub AddEorW2Name()
        Dim str = txtName.Text
        If str = "" Then Exit Sub
        If m_IsNamePrefixed Then
            Dim pos = InStr(str, sPrefix_e)
            Dim prefix_length = sPrefix_e.Length
            If 1 <> pos Then
                pos = InStr(str, sPrefix_w)
                prefix_length = sPrefix_w.Length
            End If
            If 1 = pos Then
                str = Mid(str, prefix_length + 1)
            End If
        End If
        If gIsElectrode Then
            str = sPrefix_e + str
        Else
            str = sPrefix_w + str
        End If
        m_IsNamePrefixed = True
        sSessionName = str
        txtName.Text = str
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Fires when the button is checked and when it is unchecked, so gIsElectrode follows its state
    ''' and the name prefix is redone each time.
    ''' </summary>
    Private Sub radElectrode_CheckedChanged(sender As Object, e As EventArgs) Handles radElectrode.CheckedChanged
        If TypeOf sender Is RadioButton Then
            gIsElectrode = CType(sender, RadioButton).Checked
        End If
        AddEorW2Name()
    End Sub

    ''' <summary>
    ''' Re-applies the prefix after the user edits the name and focus leaves the box.
    ''' </summary>
    Private Sub txtName_Validated(sender As Object, e As EventArgs) Handles txtName.Validated
        AddEorW2Name()
    End Sub

    ''' <summary>
    ''' Lets through digits, backspace, comma, minus and dot. Any other key becomes a null
    ''' character, so it is not inserted. Char.IsNumber also accepts other Unicode numeric
    ''' characters.
    ''' </summary>
    Public Sub TxtBoxFilter(ByVal e As KeyPressEventArgs)
        Select Case e.KeyChar
            Case ControlChars.Back ' allow backspace
            Case ","c ' allow ,
            Case "-"c ' allow -
            Case "."c ' allow .
            Case Else
                If Not Char.IsNumber(e.KeyChar) Then
                    e.KeyChar = ControlChars.NullChar
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Converts text to the culture's separator for display: on a comma culture "12.5" gives
    ''' "12,5", otherwise "12,5" gives "12.5".
    ''' </summary>
    Public Function s_CorrectDecimalSeparator_display(ByVal s As String) As String
        Dim result As String = ""
        If decimalSeparator = "," Then
            result = s.Replace(".", decimalSeparator)
        Else
            result = s.Replace(",", decimalSeparator)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Reverses the display conversion for writing, so a comma culture's "12,5" is stored as
    ''' "12.5"; other cultures pass the text through as it is.
    ''' </summary>
    Public Function s_CorrectDecimalSeparator_write(ByVal s As String) As String
        Dim result As String = ""
        If decimalSeparator = "," Then
            result = s.Replace(decimalSeparator, ".")
        Else
            result = s
        End If
        Return result
    End Function
    Private Sub grpBoxInspectionTask_Enter(sender As Object, e As EventArgs) Handles grpBoxInspectionTask.Enter

    End Sub

    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        ' The help PDF is looked up in the lang folder under the start-up path; when it is missing
        ' nothing happens.
        Dim sFile = App_path & "\lang\SylaDor_Electrode_Wizard_Help.pdf"
        If File.Exists(sFile) Then
            Process.Start(sFile)
        End If
    End Sub

    Private Sub radCADInspecttion_CheckedChanged(sender As Object, e As EventArgs) Handles radCADInspecttion.CheckedChanged

    End Sub
End Class
