Imports System.Linq

''' <summary>
''' Shared steps of the electrode and spark-gap tests: the machine's InspectionWizard_config.dat is
''' put aside and restored, the host stand-in starts fresh in the Ultimate edition (the tests' own
''' call), its CMM is connected, and message boxes opened by the code under test are closed.
''' </summary>
Friend Module ElectrodeSetup
    Friend ReadOnly ConfigFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Autodesk", "SylaDor", "InspectionWizard_config.dat")

    ''' <summary>The program's default config lines, with "Key = value" entries replacing the lines of those keys.</summary>
    Friend Function Config(ParamArray entries As String()) As String()
        Dim lines As String() = {"IncludeJobDetailsInExportFileName = False", "IncludeDateInExportFileName = False", "ElectrodeFlavour = ", "InputFrom = File", "InputFromFile = ", "CHUCKAlignmentsFolder = ", "E_Alignment = ", "W_alignment = ", "OpenResultsFileInNotepad = False", "ExploreResultsFileFolder = False", "RecalibrateAfterDays = False", "NumberOfDays = 3", "PPathSafeZ = ", "PrefixElectrode = ", "PrefixWorkpiece = ", "ResultsTemplateFile = ", "ResultsFolder = ", "AllowOffset = False", "CreatePWIandRun = False", "ExportResultsToNonExistingFileName = ", "ConventionalOutput = False", "", "[CAD Inspection] ", "AddCADViewImage = True", "CADFilesFolder = ", "OutputFolder = ", "BestFitAuto = 0", "BFItems = 0", "CopyTranslationToUUDatum = False", "CopyTrodeFileToOutputFolder = False", "RobotRotationAxis = ", "RobotRotationAngle = 180"}
        For Each sEntry As String In entries
            Dim sKey As String = sEntry.Split("="c)(0).Trim
            Dim i As Integer = Array.FindIndex(lines, Function(l) l.StartsWith(sKey & " ", StringComparison.OrdinalIgnoreCase))
            lines(i) = sEntry
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Runs body with the config file holding lines (Nothing: no file), then restores the machine's file and
    ''' the current folder (the programs move it into folders they delete; Mono's file dialogs start there).
    ''' </summary>
    Friend Sub WithConfig(ByVal lines As String(), ByVal body As Action)
        Dim sBackup As String = ConfigFile & ".testbackup"
        Dim sSettings As String = Path.Combine(Path.GetDirectoryName(ConfigFile), "electrode_settings.xml")
        Dim sCurrent As String = Environment.CurrentDirectory
        Directory.CreateDirectory(Path.GetDirectoryName(ConfigFile))
        If File.Exists(ConfigFile) Then File.Copy(ConfigFile, sBackup, True)
        If File.Exists(sSettings) Then File.Move(sSettings, sSettings & ".testbackup")
        Try
            If lines Is Nothing Then File.Delete(ConfigFile) Else File.WriteAllLines(ConfigFile, lines)
            SylaDor.ApplicationClass.ResetForTest()
            SylaDor.ApplicationClass.SetProductTypeForTest(SylaDor.lcnProductType.lcnPRODUCT_TYPE_ULTIMATE)
            Dim oApp As New SylaDor.Application
            oApp.CMMDriver.ActiveProtocol.Connected = True
            body()
        Finally
            If File.Exists(sBackup) Then
                File.Copy(sBackup, ConfigFile, True)
                File.Delete(sBackup)
            Else
                File.Delete(ConfigFile)
            End If
            File.Delete(sSettings)
            If File.Exists(sSettings & ".testbackup") Then File.Move(sSettings & ".testbackup", sSettings)
            SylaDor.ApplicationClass.ResetForTest()
            Environment.CurrentDirectory = sCurrent
        End Try
    End Sub

    ''' <summary>Closes every message box (and input box) that opens while action runs; returns how many there were.</summary>
    Friend Function ClosingMessageBoxes(ByVal action As Action) As Integer
        Return SmallHost.ClosingDialogs(action).Count
    End Function

    ''' <summary>A new empty folder under the temp folder.</summary>
    Friend Function NewFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "electrode-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function
End Module

''' <summary>The program's forms as the program reaches them (its default instances), dropped after each test.</summary>
Friend Module ElectrodeForms
    Friend ReadOnly Property Forms As Electrode_Inspection.My.MyProject.MyForms
        Get
            Return Electrode_Inspection.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>The default main form, its paths pointed at the test's folder (the program's own folder).</summary>
    Friend Function MainForm() As Electrode_Inspection.frmElectrodeInspection
        Forms.frmElectrodeInspection.App_path = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        Return Forms.frmElectrodeInspection
    End Function

    Friend Sub DropForms()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            f.Dispose()
        Next
        Forms.frmElectrodeInspection = Nothing
        Forms.dlgOptions = Nothing
        Forms.frmPI2EDM = Nothing
        Forms.diaNominals = Nothing
        Forms.diaResults = Nothing
        Forms.frmAlignments = Nothing
        Forms.frmMain_PWIOnly = Nothing
    End Sub
End Module
