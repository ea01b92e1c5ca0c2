Imports System.IO
Imports PWIMATHBOXLib
Imports PROBEDATABASElib
Imports SylaDor

''' <summary>
''' Single form that checks reference-sphere results, writes controller calibration programs for
''' each stage and switches the probe error map files.
''' </summary>
Public Class Form1

    Public Const iMinimumSylaDorVersion As Integer = 2021

    Private WithEvents pi As SylaDor.Application

    Private doc As SylaDor.Document
    Private oCalSphere As SylaDor.Feat_Sphere
    Private oSimProtocol, oSimulator As Object
    ''' <summary>
    ''' Rows per tip: 0 X offset, 1 Y offset, 2 effective radius Re, 3 Zd, 4 stage number, 5 X fine,
    ''' 6 Y fine. There is one column per tip. ReDim Preserve can only resize this last dimension.
    ''' </summary>
    Private dParameters(7, 0) As Double
    Private sTemplatePath As String
    Private sUser As String
    Private cbTemplate
    Private strTapeFile As String
    Private sPath As String
    Private iErrorCode As Integer = 0

    ' These booleans work in conjunction with the worker timer to enable/disable application functions based on the SylaDor application and active document state.
    ' Because the application cannot reference the SylaDor events (the PI process is started external the this application) then the simplest solution is to use a timer. The timer
    ' polls this application, and if criteria is met, then the application behaviour is modified to fit the situation.

    Private bPIDocumentOpen As Boolean = False  ' True when SylaDor has an active document, False when there is no active document
    Private bPIClosed As Boolean = False        ' True when SylaDor is shutdown
    Private sActiveDocumentName As String = ""  ' A copy of the filename of the active document

    ''' <summary>
    ''' Kept as a string, but compared as a number in SetErrorMapFolder.
    ''' </summary>
    Private sSylaDorCOM As String = "19" ' This is the install major version of SylaDor 2012 and above. It is indicated the COM and Install Major version in the registry
    Private sErrorMapFolder As String = "" ' The folder where the SylaDor Error Maps are copied to
    Private sProgramDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) ' Application template data folder
    ''' <summary>
    ''' Holds a "TemplatesPath = &lt;path&gt;" line followed by "END".
    ''' </summary>
    Private sApplicationSettingsFile As String = sProgramDataFolder & "\Autodesk\SylaDor\PICalSettings.dat" ' A text file that stores the application settings (used to point to a folder location for the user to specify templates)

    ' Probe type (Set using the application options menu)
    Const ProbeType_STANDARD As Integer = 0
    Const ProbeType_OFFSET As Integer = 1

    ' Calibration check result codes (used to display the calibration check results)
    Const CalibrationFail_NONE = 0
    ''' <summary>
    ''' Combined codes are the sums of POSITION 1, RADIUS 2 and FORM 4.
    ''' </summary>
    Const CalibrationFail_POSITION = 1
    Const CalibrationFail_RADIUS = 2
    Const CalibrationFail_POSITION_RADIUS = 3
    Const CalibrationFail_FORM = 4
    Const CalibrationFail_POSITION_FORM = 5
    Const CalibrationFail_RADIUS_FORM = 6
    Const CalibrationFail_POSITION_RADIUS_FORM = 7

    Dim iProbeType As Integer = ProbeType_STANDARD ' Simple single point or Offset/star

    'Error Map State (EnableDisable)
    Dim iErrorMapState As Integer 'Initialisation value
    Const Probe_Not_Error_Mapped = 0
    Const Probe_Error_Map_Active = 1
    Const Probe_Error_Map_Inactive = 2
    Const Probe_Error_Map_Disable = 3
    Const Probe_Error_Map_Enable = 4
    ''' <summary>
    ''' Returned for a failed copy or delete while enabling or disabling.
    ''' </summary>
    Const Probe_Error_Map_Rename_Fail = 5 'This is the disable fail message

    Const ErrorMapState_NO_ERROR_MAP_FILES = "Not error mapped"
    Const ErrorMapState_EM_FOLDER_NOT_SET = "Unable to determine error map folder"
    Const ErrorMapState_NO_PROBE_NAME = "Unable to determine probe name"
    Const ErrorMapState_ERROR_MAP_EXISTS = "Active"
    Const ErrorMapState_DISABLED_ERROR_MAP_EXISTS = "Disabled"
    Const ErrorMapState_DISABLE_FAIL = "Cannot disable error map"
    Const ErrorMapState_ENABLE_FAIL = "Cannot enable error map"
    Const ErrorMapState_UNKNOWN = "Unknown"

    ' Document check type controls the document validity check functions

    Const DOCUMENT_ONLY_STARTUP = 0
    ''' <summary>
    ''' Modes for CheckDocumentValidity; see its comment for what each one checks.
    ''' </summary>
    Const DOCUMENT_ONLY_ERROR_MAP_FUNCTIONS = 1
    Const DOCUMENT_WITH_ITEMS = 2

#Region "Form Functions"

    ''' <summary>
    ''' Checks every sphere in the first geometric group and shows one result line per tip, in group
    ''' order.
    ''' </summary>
    Private Sub CheckButton_Click(sender As Object, e As EventArgs) Handles CheckButton.Click

        Dim oCalSphere As Feat_Sphere 'A variable to hold a generic item in the active document
        Dim iStatus As Integer = 0 'Sphere calibration check status. 0- calibrated, 1 position tolerance fail, 2 dimensional tol fail, 4 form tol fail
        Dim oItem As Object
        Dim oGenericGroup As ISequenceGroup
        Dim iStatusArray(0) As Integer 'Integer array to hold the result of the check for each stylus in a star probe
        Dim iSphereCount As Integer = 0
        Dim iValidSpheres As Integer = 0

        If CheckDocumentValidity(DOCUMENT_WITH_ITEMS) = False Then Exit Sub

        doc = pi.ActiveDocument
        oGenericGroup = doc.ActiveGroup

        ' Loop through the items in the geo group
        ' Look for any spheres
        ' Offset/star 3 spheres, single tip stylus only 1
        ' If too many spheres display an error

        For Each oItem In oGenericGroup.SequenceItems
            If oItem.ItemType = PWI_EntityItemType.pwi_ent_Feat_Sphere_ Then
                oCalSphere = oItem
                iStatus = CheckCalibrationStatus(oCalSphere)
                ' Status 15 means an unmeasured sphere. The whole check stops without showing
                ' results for spheres that were already checked.
                If iStatus = 15 Then
                    oItem = Nothing
                    oCalSphere = Nothing
                    oGenericGroup = Nothing
                    doc = Nothing
                    Exit Sub
                Else
                    iSphereCount = iSphereCount + 1
                    ' The array is grown to iSphereCount + 1 elements, but statuses are stored at
                    ' index 0..iSphereCount-1. Example: after 3 spheres there are 4 elements and
                    ' statuses sit at 0, 1 and 2. ShowCalibrationCheckResults reads only the first
                    ' iSphereCount entries.
                    ReDim Preserve iStatusArray(iSphereCount)
                    iStatusArray.SetValue(iStatus, iSphereCount - 1)
                    iValidSpheres = iValidSpheres + 1
                End If
            End If
        Next
        oItem = Nothing
        oCalSphere = Nothing
        oGenericGroup = Nothing
        doc = Nothing

        ShowCalibrationCheckResults(iSphereCount, iStatusArray)

    End Sub

    Private Function CheckCalibrationStatus(oSphere As Feat_Sphere) As Integer

        'Open the pwi document
        'Check for spheres
        'Check sphere 1 nominals and actuals for difference using a tolerance
        'If position difference tolerance fails then flag fail
        'If dimension difference tol fails then flag fail with dim fail
        'If form error is greater than 0 then flag fail
        'Returns a calibration check pass/fail integer value
        'Integer value. If 0 then calibrated OK
        'If 1 then position tol fail
        'If 2 then dimensional tol fail
        'If 4 then form tol fail
        'If <position tol fail>, <diameter tol fail> then returns 3
        'If <position tol fail>, <dimension tol fail, >, <form tol fail> then returns 7

        doc = pi.ActiveDocument ' Refresh the document reference to avoid a processing delay

        ' An unmeasured sphere returns 15, which is outside the 0..7 range of combined result
        ' codes, so callers can tell it apart. The message is shown here, not by the caller.
        If oSphere.Measured(doc.ActiveMeasure) = PWI_MeasureState.pwi_ms_NOT_MEASURED Then
            iErrorCode = 15
            MsgBox("The sphere must be measured before you can check the probe stylus calibration status" & vbCr &
                "Error Code " & iErrorCode, vbExclamation, "User Error")
            CheckCalibrationStatus = iErrorCode
            Exit Function
        End If

        Dim iRet As Integer = CalibrationFail_NONE ' Fail status value

        ' Result bits: position = 1, radius = 2, form = 4. Any of the three centre axes sets
        ' position, and assigning the bit (rather than adding it) counts it once. Example: X out
        ' of tolerance plus form error gives 1 + 4 = 5.
        If oSphere.PropertyCentre.OverRun(0, doc.ActiveMeasure) <> 0 Then iRet = CalibrationFail_POSITION
        If oSphere.PropertyCentre.OverRun(1, doc.ActiveMeasure) <> 0 Then iRet = CalibrationFail_POSITION
        If oSphere.PropertyCentre.OverRun(2, doc.ActiveMeasure) <> 0 Then iRet = CalibrationFail_POSITION

        If oSphere.PropertyRadius.OverRun(doc.ActiveMeasure) <> 0 Then
            iRet = iRet + CalibrationFail_RADIUS
        End If

        ' Any sphericity above zero counts as a form failure; no tolerance is applied here.
        If oSphere.PropertySphericity.Value(doc.ActiveMeasure) > 0 Then
            iRet = iRet + CalibrationFail_FORM
        End If

        doc = Nothing
        CheckCalibrationStatus = iRet

    End Function

    ''' <summary>
    ''' Reads only the first iTipCount entries; a count of zero shows an empty message.
    ''' </summary>
    Private Sub ShowCalibrationCheckResults(iTipCount As Integer, iTipStatus() As Integer)

        Dim result As String = ""

        For i = 0 To iTipCount - 1
            Select Case iTipStatus(i)

                Case CalibrationFail_NONE
                    result = result & "Tip " & i + 1 & " - Calibrated within the sphere measurement tolerance" & vbNewLine

                Case Else

                    ' Each set bit adds its own line. Example: status 6 lists the dimensional and
                    ' form failures for that tip.
                    If (iTipStatus(i) And CalibrationFail_POSITION) = CalibrationFail_POSITION Then
                        result = result & "Tip " & i + 1 & " - Position tolerance fail" & vbNewLine
                    End If

                    If (iTipStatus(i) And CalibrationFail_RADIUS) = CalibrationFail_RADIUS Then
                        result = result & "Tip " & i + 1 & " - Dimensional tolerance fail" & vbNewLine
                    End If

                    If (iTipStatus(i) And CalibrationFail_FORM) = CalibrationFail_FORM Then
                        result = result & "Tip " & i + 1 & " - Form tolerance fail" & vbNewLine
                    End If

            End Select
        Next

        MsgBox(result, vbInformation, "Calibration Status")

    End Sub

    Private Sub CalibrateButton_Click(sender As Object, e As EventArgs) Handles CalibrateButton.Click

        Dim i As Integer 'Loop integer
        Dim oGenericGroup As ISequenceGroup
        Dim iSpheres As Integer = 0
        Dim oSphereList(0) As Feat_Sphere
        Dim oItem As Object

        doc = pi.ActiveDocument 'Refresh the document pointer to avoid delay in writing to the program template

        ' This reads the label set by the timer. Calibration is refused while the probe's .pem
        ' error map is active.
        If ErrorMapStatus.Text = ErrorMapState_ERROR_MAP_EXISTS Then
            iErrorCode = 18
            MsgBox("Probe Error map should be disabled when calibrating the probe" & vbCrLf &
               "Please disable the error map and start the calibration again" & vbCrLf &
               "Error Code " & iErrorCode, vbExclamation, "Error Map Active")
            Exit Sub
        End If

        If CheckDocumentValidity(DOCUMENT_WITH_ITEMS) = False Then Exit Sub

        oGenericGroup = doc.ActiveGroup

        ' Loop through the items in the geo group
        ' Look for any spheres
        ' If too many spheres display an error
        ' Look for the active measure and populate cCalTip objects for each tip (1 tip is single point, more than one star or offset)

        For Each oItem In oGenericGroup.SequenceItems
            If oItem.ItemType = PWI_EntityItemType.pwi_ent_Feat_Sphere_ Then
                ' Every sphere is stored and checked before any output is written. One unmeasured
                ' sphere, in any stage but stage 1, ends the click with nothing written.
                ReDim Preserve oSphereList(iSpheres)
                oSphereList(iSpheres) = oItem ' Record the sphere in a plain array

                ' Check the measured state of the sphere
                If CheckSphereMeasuredState(oSphereList(iSpheres)) = False Then Exit Sub
                iSpheres = iSpheres + 1
            End If
        Next

        ' Resize the parameters array
        ReDim Preserve dParameters(7, iSpheres - 1)

        ' Create a calibration file for each tip
        ' Verify for each new tip file
        ' Exit if more than one tip and the user selects no to overwrite

        For i = 1 To iSpheres
            ' Tip i uses column i-1 of dParameters, which was resized just above to one column per
            ' sphere. Preserve keeps values from earlier stage runs, which stages 3 and 4 build
            ' on.
            CreateCalibration(oSphereList(i - 1), i - 1)
            ' Stopping on a failed export leaves the files already written for earlier tips in
            ' place.
            If ExportTape(i, iSpheres) = False Then Exit Sub
        Next

        doc = Nothing

    End Sub

    ' This function checks that there use a SylaDor application active in the OLE object table, and that application is SylaDor
    Private Function CheckPIValidity() As Boolean
        Try
            ' GetObject with no path attaches to a running instance and throws if there is none.
            ' Assigning the WithEvents field rebinds the pi_ event handlers to that instance.
            pi = GetObject(, "SylaDor.Application")
        Catch ex As Exception
            ' This handles the event when No SylaDor is active.
            ' The following code displays an error message if SylaDor is not available for this operation
            iErrorCode = 1
            MsgBox("SylaDor Ultimate must be running to complete this task" & vbCr &
                   "Error Code " & iErrorCode, vbExclamation, "SylaDor Not Running")
            pi = Nothing
            Return False
        End Try

        ' YearNumber is compared against iMinimumSylaDorVersion, e.g. 2020 is rejected and
        ' 2021 passes.
        If pi.YearNumber < iMinimumSylaDorVersion Then
            ' Must be this version of SylaDor, and must be SylaDor OMV
            iErrorCode = 6
            MsgBox("This application can only be used with SylaDor " & iMinimumSylaDorVersion & " or later" &
               vbCr & "Error Code " & iErrorCode, vbExclamation, "Incompatible PI Version")
            Return False
        End If

        If pi.ProductType <> lcnProductType.lcnPRODUCT_TYPE_ULTIMATE_OMV Then
            iErrorCode = 6
            MsgBox("This application can only be used with SylaDor Ultimate OMV" & vbCr &
                   "Error Code " & iErrorCode, vbExclamation, "Incompatible PI Version")
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Modes: DOCUMENT_ONLY_STARTUP checks SylaDor and the document silently.
    ''' DOCUMENT_ONLY_ERROR_MAP_FUNCTIONS needs only a document. DOCUMENT_WITH_ITEMS also needs a
    ''' geometric group containing spheres. It returns False on the first failed check.
    ''' </summary>
    Private Function CheckDocumentValidity(iDocumentChecks As Integer) As Boolean

        'Manage the various document validity checks
        'Allow for various document checks and sanctions
        'Force sub to exit if any of the checks fail

        'Function that performs the document validity checks for the application
        'Checks for a SylaDor document
        'Checks that there is a geo group
        ' Checks for a sphere in the active group

        If CheckPIValidity() = False Then
            ' End terminates the whole process straight after Close, so no caller code runs after
            ' a failed SylaDor check.
            Me.Close()
            End
        End If

        ' Are there any documents open?
        doc = pi.ActiveDocument
        If doc Is Nothing Then
            ' In startup mode a missing document is silent, so the load and the timer can poll
            ' without showing message boxes.
            If iDocumentChecks <> DOCUMENT_ONLY_STARTUP Then
                iErrorCode = 11
                MsgBox("There is no active SylaDor document" & vbCr &
                   "Error Code " & iErrorCode, vbExclamation, "No Document")
            End If
            Return False
        End If

        ' Does this document contain a geo group?
        If iDocumentChecks = DOCUMENT_WITH_ITEMS Then

            'There is an active document
            Dim oGroup As SequenceItem = Nothing 'Dummy variable for testing a potential geo group
            ' The first geometric group found becomes the active group, and the sphere checks
            ' below run on it.
            For Each oGroup In doc.SequenceItems
                If oGroup.ItemType = PWI_EntityItemType.pwi_grp_GeometricGroup_ Then
                    doc.ActiveGroup = oGroup
                    Exit For
                End If
            Next
            doc.ActiveItem = doc.ActiveGroup

            ' After a For Each that finishes without Exit For, oGroup holds the last item.
            ' ItemType is therefore re-checked, and on an empty document oGroup stays Nothing.
            If oGroup Is Nothing OrElse oGroup.ItemType <> PWI_EntityItemType.pwi_grp_GeometricGroup_ Then
                iErrorCode = 12
                MsgBox("No Geometric group exists in the document" & vbCr &
                   "Error Code " & iErrorCode, vbExclamation, "No Geometric Group")
                Return False
            End If

            ' Does the geo group contain spheres?
            Dim oGenericGroup As ISequenceGroup = doc.ActiveGroup
            Dim oItem As Object
            Dim iSphereCount As Integer = 0
            For Each oItem In oGenericGroup.SequenceItems
                If oItem.ItemType = PWI_EntityItemType.pwi_ent_Feat_Sphere_ Then iSphereCount = iSphereCount + 1
            Next

            If iSphereCount < 1 Then
                iErrorCode = 17
                MsgBox("The Geometric group does not contain a sphere" & vbCr &
                       "Error Code " & iErrorCode, vbExclamation, "Invalid Group")
                Return False
            End If

            ' A single tip needs exactly one sphere. Offset/star accepts any count of one or more.
            If iProbeType = ProbeType_STANDARD Then
                If iSphereCount > 1 Then
                    iErrorCode = 13
                    MsgBox("The Geometric Group must contain only one sphere when" & vbCrLf &
                           "a single stylus tip is used" & vbCr &
                           "Error Code " & iErrorCode, vbExclamation, "Too Many Spheres")
                    Return False
                End If
            End If

        End If
        Return True

    End Function

    Private Function CheckSphereMeasuredState(oSphere As Feat_Sphere) As Boolean

        'Check that the selected sphere has been measured in the active document

        Dim oCurrMeas As SylaDor.measure

        doc = pi.ActiveDocument
        oCurrMeas = doc.ActiveMeasure

        ' Stage index 0 (set nominals) accepts an unmeasured sphere; every other stage needs a
        ' measurement in the active measure.
        If StageComboBox.SelectedIndex <> 0 Then
            If oSphere.Measured(doc.ActiveMeasure) = PWI_MeasureState.pwi_ms_NOT_MEASURED Then
                iErrorCode = 14
                MsgBox("The selected sphere has not been measured " & vbCr &
                   "Error Code " & iErrorCode, vbExclamation, "Sphere Un-Measured")
                Return False
            End If
        End If

        Return True
    End Function

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' SylaDor must be running before the templates are read, because
        ' FillInControllersCombo attaches to it for its install path.
        If CheckPIValidity() = False Then
            Me.Close()
            End
        End If

        If FillInControllersCombo(ControllerComboBox) = False Then
            ' The user needs to install the templates and start this application again
            iErrorCode = 21
            MsgBox("3D probe calibration template folders do not exist" & vbCr &
                "Please install the template folders" & vbCr &
                   "Error Code " & iErrorCode, vbExclamation, "No Template Folders")
            Me.Close()
            End
        End If

        ' Starts on stage 1, the only stage that accepts unmeasured spheres.
        StageComboBox.Text = StageComboBox.Items(0)

        PictureBox1.Image = My.Resources.RedRadio
        PictureBox2.Image = My.Resources.RedRadio
        PictureBox3.Image = My.Resources.RedRadio
        PictureBox4.Image = My.Resources.RedRadio

        If pi.ActiveDocument IsNot Nothing Then
            ErrorMapStatus.Text = GetErrorMapState()
            bPIDocumentOpen = True
        Else
            ErrorMapStatus.Text = ErrorMapState_UNKNOWN
        End If

    End Sub

    Private Function GetProbeToolName() As String

        ' This function determines the current probe tool name
        Dim sProbeToolData As String()
        Dim sProbeToolName As String

        Try
            oSimulator = doc.Simulator
        Catch Ex As Exception
            iErrorCode = 40
            MsgBox("Unable to determine the current probe tool" & vbCr &
            "Is there a probe tool connected to the probe in the SylaDor Document?" & vbCr &
            "Error code " & iErrorCode, vbExclamation, "No Probe tool")
            ' "FunctionFail" is the sentinel every caller tests for instead of a probe name.
            Return "FunctionFail"
        End Try

        ' Get probe tool data
        sProbeToolData = Split(oSimulator.ProbeDatabase.Carriage.ActiveTip.SmartName, " - ")
        ' The first array element is where the tool file name can be found
        ' This name will be used to confirm or locate an existing error map file. If one exists then the user has the option to move it to enable error mapping
        sProbeToolName = sProbeToolData(0)
        ' Only the text before the first " - " of the active tip's SmartName is returned, e.g.
        ' "Tool - Tip 1" gives "Tool". It is the base name of the error map files.
        Return sProbeToolName

    End Function

    ''' <summary>
    ''' iTipNumber is 1-based and iTips is the total. Returns False when the output folder cannot be
    ''' found or created, or when the user declines to overwrite.
    ''' </summary>
    Private Function ExportTape(iTipNumber As Integer, iTips As Integer) As Boolean
        ' Export program template with calibration parameters entered

        Dim lineIn, sTempBuf As String
        Dim sUser As String
        Dim sContent As String
        Dim VoutputFile As Object
        Dim oFSO, inputFile As Object
        Dim sUserFolder As String

        ' The Windows user name fills the <User> placeholder.
        sUser = CreateObject("WScript.Shell").ExpandEnvironmentStrings("%UserName%")

        oFSO = CreateObject("Scripting.FileSystemObject")

        Try
            ' Output goes to an OMVCalibration folder beside the .pwi file. The catch covers
            ' documents with no usable file path.
            sUserFolder = IO.Path.GetDirectoryName(doc.FullPathName) & "\OMVCalibration\"
        Catch Ex As Exception
            iErrorCode = 22
            MsgBox("Unable to determine the PWI file location" & vbCrLf &
            "Please save the SylaDor session then retry" & vbCr &
            "Error code " & iErrorCode, vbExclamation, "No File Path")
            Return False
        End Try

        If oFSO.FolderExists(sUserFolder) = False Then
            ' Does not exist, so need to create it under the active document
            Try
                oFSO.CreateFolder(sUserFolder)
            Catch Ex As Exception
                iErrorCode = 23
                MsgBox("Unable to create the OMVCalibration Sub Program folder " & vbCr &
                       sUserFolder & vbCr &
                       "You do not have sufficient account privileges to complete this task" & vbCr &
                       "Try running the application as an Administrator" & vbCr &
                   "Error code " & iErrorCode, vbExclamation, "Insufficient Folder Privileges")
                Return False
            End Try
        End If

        ' Stage files are 1-based: index 0 in the combo writes Stage1.txt.
        Dim sStage As Integer = StageComboBox.SelectedIndex + 1
        strTapeFile = sUserFolder & "Stage" & sStage & ".txt"
        If Not strTapeFile = "" Then

            If oFSO.FileExists(strTapeFile) = True Then

                ' The overwrite prompt appears only for tip 1, so a star probe asks once. Later
                ' tips overwrite the stage file without asking.
                If (iTips > 1 And iTipNumber = 1) Or iTips = 1 Then

                    ' Declining returns False, which stops the caller's tip loop.
                    If MsgBox(strTapeFile & " already exists." & vbCrLf &
                          "Do you want to replace it?", MsgBoxStyle.YesNo, "ExportAlignment") <> vbYes Then
                        ExportTape = False
                        Exit Function
                    End If

                End If

            End If

            ' CreateTextFile with True overwrites any existing stage file.
            VoutputFile = oFSO.CreateTextFile(strTapeFile, True)

            sContent = sTemplatePath & "\" & ControllerComboBox.Text
            sTempBuf = ""
            oFSO = CreateObject("Scripting.FileSystemObject")

            Dim tprogramfolder, tfiles, objFile As Object

            ' First find the template name file

            tprogramfolder = oFSO.GetFolder(sContent)
            tfiles = tprogramfolder.files
            ' The controller folder is expected to hold exactly one template file. Each file name
            ' is appended to sContent, so only a single file gives a valid path, and sTempBuf ends
            ' up as the last name listed.
            For Each objFile In tfiles
                sContent = sContent & "\" & objFile.Name
                sTempBuf = (objFile.Name)
            Next

            ' Tip 1 reads the controller template. Each later tip reads the copy that the previous
            ' tip left in the user folder (see the CopyFile below), so the values for tips 1..n-1
            ' are already filled in. Tips must therefore be exported in order 1..n, and each pass
            ' only fills the placeholders indexed with its own tip number.
            If iTipNumber = 1 Then
                inputFile = oFSO.GetFile(sContent)
            Else
                inputFile = oFSO.GetFile(sUserFolder & sTempBuf)
            End If

            ' Opens for reading (1) in the system default format (-2).
            inputFile = inputFile.OpenAsTextStream(1, -2)
            Dim iSpaces As Integer = doc.NumberOfDigits

            Do While Not inputFile.AtEndOfStream
                lineIn = inputFile.ReadLine
                If InStr(lineIn, "<User>") > 0 Then
                    lineIn = Replace(lineIn, "<User>", sUser)
                End If

                ' This inserts the stage number into the tape template
                If InStr(lineIn, "<CalStage>") > 0 Then
                    ' Row 4 holds the 1-based stage number.
                    lineIn = Replace(lineIn, "<CalStage>", dParameters(4, iTipNumber - 1))
                End If

                If InStr(lineIn, "<Date>") > 0 Then
                    lineIn = Replace(lineIn, "<Date>", Date.Today)
                End If

                If InStr(lineIn, "<Time>") > 0 Then
                    lineIn = Replace(lineIn, "<Time>", DateTime.Now)
                End If

                ' Values are written with 4 decimals and any comma turned into a dot, so a
                ' comma-decimal locale still writes a dot decimal. Example: -0,0153 becomes
                ' -0.0153.
                Dim sXNom = Replace(FormatNumber(dParameters(0, iTipNumber - 1), 4), ",", ".")
                Dim sYNom = Replace(FormatNumber(dParameters(1, iTipNumber - 1), 4), ",", ".")

                Dim sXRe = Replace(FormatNumber(dParameters(2, iTipNumber - 1), 4), ",", ".")
                Dim sZd As String
                sZd = Replace(FormatNumber(dParameters(3, iTipNumber - 1), 4), ",", ".")
                Dim sXEccf = Replace(FormatNumber(dParameters(5, iTipNumber - 1), 4), ",", ".")
                Dim sYEccf = Replace(FormatNumber(dParameters(6, iTipNumber - 1), 4), ",", ".")
                ' Multi-tip templates use indexed placeholders such as <Xecc(2)>; single-tip
                ' templates use the plain form <Xecc>.
                If iTips > 1 Then
                    If InStr(lineIn, "<Xecc(" & iTipNumber & ")>") > 0 Then
                        lineIn = Replace(lineIn, "<Xecc(" & iTipNumber & ")>", sXNom)
                    End If
                    If InStr(lineIn, "<Yecc(" & iTipNumber & ")>") > 0 Then
                        lineIn = Replace(lineIn, "<Yecc(" & iTipNumber & ")>", sYNom)
                    End If
                    If InStr(lineIn, "<Re(" & iTipNumber & ")>") > 0 Then
                        lineIn = Replace(lineIn, "<Re(" & iTipNumber & ")>", sXRe)
                    End If
                    If InStr(lineIn, "<Zd(" & iTipNumber & ")>") > 0 Then
                        lineIn = Replace(lineIn, "<Zd(" & iTipNumber & ")>", sZd)
                    End If
                    If InStr(lineIn, "<Xeccf(" & iTipNumber & ")>") > 0 Then
                        lineIn = Replace(lineIn, "<Xeccf(" & iTipNumber & ")>", sXEccf)
                    End If
                    If InStr(lineIn, "<Yeccf(" & iTipNumber & ")>") > 0 Then
                        lineIn = Replace(lineIn, "<Yeccf(" & iTipNumber & ")>", sYEccf)
                    End If
                Else
                    If InStr(lineIn, "<Xecc>") > 0 Then
                        lineIn = Replace(lineIn, "<Xecc>", sXNom)
                    End If
                    If InStr(lineIn, "<Yecc>") > 0 Then
                        lineIn = Replace(lineIn, "<Yecc>", sYNom)
                    End If
                    If InStr(lineIn, "<Re>") > 0 Then
                        lineIn = Replace(lineIn, "<Re>", sXRe)
                    End If
                    If InStr(lineIn, "<Zd>") > 0 Then
                        lineIn = Replace(lineIn, "<Zd>", sZd)
                    End If
                    If InStr(lineIn, "<Xeccf>") > 0 Then
                        lineIn = Replace(lineIn, "<Xeccf>", sXEccf)
                    End If
                    If InStr(lineIn, "<Yeccf>") > 0 Then
                        lineIn = Replace(lineIn, "<Yeccf>", sYEccf)
                    End If
                End If

                VoutputFile.WriteLine(lineIn)

            Loop

            ' The message appears once, after the last tip.
            If iTipNumber = iTips Then
                MsgBox(strTapeFile & " & " & sTempBuf & " has been created.", , "Calibration File Created")
            End If

            inputFile.Close()    ' this virtual file is no longer needed

            VoutputFile.Close()

            oFSO = CreateObject("Scripting.FileSystemObject")
            ' The finished stage file is copied under the template's own file name in the user
            ' folder. The next tip reads that copy, and FileSystemObject.CopyFile overwrites an
            ' existing copy by default.
            oFSO.CopyFile(strTapeFile, sUserFolder & sTempBuf)
            ' The finished stage turns green and every later stage is reset to red, because later
            ' stages build on the values of earlier ones.
            Select Case sStage
                Case 1
                    PictureBox1.Image = My.Resources.GreenRadio
                    PictureBox2.Image = My.Resources.RedRadio
                    PictureBox3.Image = My.Resources.RedRadio
                    PictureBox4.Image = My.Resources.RedRadio
                Case 2
                    PictureBox2.Image = My.Resources.GreenRadio
                    PictureBox3.Image = My.Resources.RedRadio
                    PictureBox4.Image = My.Resources.RedRadio
                Case 3
                    PictureBox3.Image = My.Resources.GreenRadio
                    PictureBox4.Image = My.Resources.RedRadio
                Case 4
                    PictureBox4.Image = My.Resources.GreenRadio
            End Select
            strTapeFile = ""
            sContent = ""
        End If

        ExportTape = True

    End Function

    Private Function FillInControllersCombo(ByVal ComboBox As ComboBox) As Boolean

        ' This subroutine fills in the Probe Controllers ComboBox using the templates installed in the OMV_CalibrationTemplates folder created on the
        ' C:\Program Files\Autodesk\SylaDor<VER> directory.

        Dim pi As SylaDor.Application 'Wire up SylaDor
        ' This local pi shadows the WithEvents field, so attaching here does not rebind the event
        ' handlers.
        pi = GetObject(, "SylaDor.Application")
        sTemplatePath = pi.path & "\OMV_CalibrationTemplates" ' Save the input path of the OMV calibration templates

        ' Determine whether the User has specified an alternate folder for the CNC Calibrate program

        If System.IO.File.Exists(sApplicationSettingsFile) Then

            Dim objReader As New System.IO.StreamReader(sApplicationSettingsFile)
            Dim sLine As String
            Do While Not objReader.EndOfStream
                sLine = objReader.ReadLine
                ' The first line containing "TemplatesPath" wins. The "END" line written by
                ' CreateApplicationSettings is ignored.
                If InStr(sLine, "TemplatesPath") <> 0 Then
                    ' This is the template path to use
                    ' Revise the object that points to the template folder
                    sTemplatePath = sLine.Replace("TemplatesPath = ", "")
                    Exit Do
                End If
            Loop

            objReader.Close()
            objReader = Nothing

        End If

        If Not IO.Directory.Exists(sTemplatePath) Then

            pi = Nothing

            Return False

        End If

        ' This clears the designer's default entries. Each subfolder name of the template path
        ' becomes one controller, and ExportTape reads <template path>\<controller>.
        ControllerComboBox.Items.Clear() 'Clear the combo box of values in preparation for filling it back in again

        For Each sDir In IO.Directory.GetDirectories(sTemplatePath)

            sDir = IO.Path.GetFileName(sDir)
            ControllerComboBox.Items.Add(sDir)

        Next

        ' At least one controller subfolder must exist, or Items(0) throws.
        ControllerComboBox.Text = ControllerComboBox.Items(0)

        pi = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Fills column iTipNumber (0-based) of dParameters for the stage chosen in StageComboBox. It
    ''' always returns Nothing; the results are only the values in dParameters.
    ''' </summary>
    Public Function CreateCalibration(oSphere As Feat_Sphere, iTipNumber As Integer) As Object
        'Create a new calibration instance

        Const StageNomXY As Integer = 0
        Const StageREXYDIM As Integer = 1
        Const StageZDIM As Integer = 2
        Const StageFINEXY As Integer = 3

        Dim iStage As Integer

        doc = pi.ActiveDocument

        Dim oSphereCentreNom As New Point3D ' Used as a temp variable for calculating centre point offset values
        Dim oSphereCentreMea As New Point3D ' Used as a temp variable for calculating centre point offset values
        Dim dCalSphereDiaAct As Double, dCalSphereDia As Double
        Dim dCalSphereDiaNom As Double
        Dim dEccentricity_X_fine, dEccentricity_Y_fine As Double
        Dim dSphereXCentreActual, dSphereYCentreActual As Double
        Dim oSphereData As Object

        ' Get the radius of this tip from the probe definition
        ' Rather than a vector, just want the size and the XYZ values for the centre

        dCalSphereDia = GetProbeDiameter(oSphere)
        ' GetProbeDiameter returns a diameter, so from here on dCalSphereDia holds the tip radius.
        dCalSphereDia = dCalSphereDia / 2 ' Diameter to radius

        oSphereData = GetSphereData(oSphere, 0)
        dCalSphereDiaNom = oSphereData.dSize
        oSphereCentreNom = oSphereData.oCentrePoint

        ' A measure date in year 1900 is treated as "no measurement". The nominal radius is then
        ' used and oSphereCentreMea stays a new Point3D. Stage 1 ignores the centre; stages 2 to 4
        ' reach here only with measured spheres because of CheckSphereMeasuredState.
        If oSphere.MeasureDate(doc.ActiveMeasure).Year = 1900 Then
            ' Not measured, so use nominal data instead of measured data
            dCalSphereDiaAct = dCalSphereDiaNom ' if no data, then just write the nom value into the cal tape
        Else
            Dim oMeasuredData As Object = GetSphereData(oSphere, 1)
            dCalSphereDiaAct = oMeasuredData.dSize
            oSphereCentreMea = oMeasuredData.oCentrePoint
        End If

        ' This part of the function sets up the calibration values for the program template output
        ' The iStage variable holds the calibration stage selected in the stage combo box
        iStage = Me.StageComboBox.SelectedIndex

        ' Effective radius = tip radius minus (nominal sphere radius minus measured sphere
        ' radius). Example: tip radius 3.0, nominal 12.700, measured 12.690 gives 3.0 - 0.010 =
        ' 2.990.
        Dim dDiaDiff As Double = dCalSphereDia - (dCalSphereDiaNom - dCalSphereDiaAct)
        Select Case iStage
            Case StageNomXY
                ' iStage = 0 Define Nominal Coordinates
                dParameters(0, iTipNumber) = 0
                dParameters(1, iTipNumber) = 0
                dParameters(2, iTipNumber) = dCalSphereDia ' The radius of the stylus tip is the effective radius
                dParameters(3, iTipNumber) = 0
                dParameters(4, iTipNumber) = iStage + 1
                dEccentricity_X_fine = 0
                dEccentricity_Y_fine = 0
            Case StageREXYDIM
                ' iStage = 1 Update Nominal Coordinates
                dSphereXCentreActual = oSphereCentreMea.X * -1
                dSphereYCentreActual = oSphereCentreMea.Y * -1
                dParameters(0, iTipNumber) = dSphereXCentreActual
                dParameters(1, iTipNumber) = dSphereYCentreActual
                dParameters(2, iTipNumber) = dDiaDiff
                dParameters(3, iTipNumber) = 0
                dParameters(4, iTipNumber) = iStage + 1
                dParameters(5, iTipNumber) = 0
                dParameters(6, iTipNumber) = 0
            Case StageZDIM
                ' iStage = 2 Define Z Axis Coordinate Zd
                dParameters(0, iTipNumber) = dParameters(0, iTipNumber)
                dParameters(1, iTipNumber) = dParameters(1, iTipNumber)
                dParameters(2, iTipNumber) = dParameters(2, iTipNumber)
                dParameters(3, iTipNumber) = oSphereCentreMea.Z
                dParameters(4, iTipNumber) = iStage + 1
                dParameters(5, iTipNumber) = 0
                dParameters(6, iTipNumber) = 0
            Case StageFINEXY
                ' iStage = 3
                dEccentricity_X_fine = oSphereCentreMea.X * -1
                dEccentricity_Y_fine = oSphereCentreMea.Y * -1
                ' Stage 4 adds the fine correction to the existing offset. Example: X offset 0.020
                ' plus fine -0.003 gives 0.017. The fine values are also kept in rows 5 and 6 for
                ' the Xeccf/Yeccf placeholders.
                dParameters(0, iTipNumber) = dParameters(0, iTipNumber) + dEccentricity_X_fine
                dParameters(1, iTipNumber) = dParameters(1, iTipNumber) + dEccentricity_Y_fine
                dParameters(2, iTipNumber) = dParameters(2, iTipNumber)
                dParameters(3, iTipNumber) = oSphereCentreMea.Z
                dParameters(4, iTipNumber) = iStage + 1
                dParameters(5, iTipNumber) = dEccentricity_X_fine
                dParameters(6, iTipNumber) = dEccentricity_Y_fine
        End Select

        Return Nothing

    End Function

    ''' <summary>
    ''' iDataType 0 reads nominal values and 1 reads values from the active measure. dSize is always
    ''' a radius.
    ''' </summary>
    Function GetSphereData(oSh As Feat_Sphere, iDataType As Integer) As Object

        ' The item can be the nominal or measured sphere.
        ' iDataType : 0 =  nominal, 1 = measured
        ' Returns a Sphere data object used to hold sphere centre and sphere diameter data.

        Dim dRadius As Double
        Dim oCentre As New PWIMATHBOXLib.Point3D
        Dim oSphereData As New cSphereData

        If iDataType = 0 Then
            ' Return nominal data from the sphere item
            ' Using "real" GD&T commands to return data ensures that auxillary coordinate systems are incorporated into the data for the sphere
            oCentre = oSh.PropertyCentre.NominalCoord
            ' Returns a radius whatever the dimension type, e.g. a nominal diameter of 25.4 gives
            ' 12.7.
            If oSh.PropertyRadius.RadialDimensionType = PWI_RadialDimensionType.pwi_Radius Then
                dRadius = oSh.PropertyRadius.Nominal
            Else
                ' otherwise assume diameter was measured
                dRadius = oSh.PropertyRadius.Nominal / 2
            End If

        Else
            ' Return measured data from the sphere item
            oCentre = oSh.PropertyCentre.MeasuredCoord(doc.ActiveMeasure)
            If oSh.PropertyRadius.RadialDimensionType = PWI_RadialDimensionType.pwi_Radius Then
                dRadius = oSh.PropertyRadius.MeasuredValue(doc.ActiveMeasure)
            Else
                ' otherwise assume diameter was measured
                dRadius = oSh.PropertyRadius.MeasuredValue(doc.ActiveMeasure) / 2
            End If

        End If

        ' Return the property values in a sphere data object
        oSphereData.oCentrePoint = oCentre
        oSphereData.dSize = dRadius

        Return oSphereData

    End Function

    ''' <summary>
    ''' Holds a sphere centre and a radius (dSize), as filled by GetSphereData and GetMeasured.
    ''' </summary>
    Private Class cSphereData
        Public oCentrePoint As PWIMATHBOXLib.Point3D
        Public dSize As Double
    End Class

    ''' <summary>
    ''' Same as the measured branch of GetSphereData.
    ''' </summary>
    Public Function GetMeasured(oSp As Feat_Sphere) As Object

        Dim oSphereData As New cSphereData
        Dim oSphereRadius
        Dim oCentre As New PWIMATHBOXLib.Point3D

        ' Return measured data from the sphere item
        oCentre = oSp.PropertyCentre.MeasuredCoord(doc.ActiveMeasure)
        oSphereData.oCentrePoint = oCentre

        If oSp.PropertyRadius.RadialDimensionType = PWI_RadialDimensionType.pwi_Radius Then
            oSphereRadius = oSp.PropertyRadius.MeasuredValue(doc.ActiveMeasure)
        Else
            ' otherwise assume diameter was measured
            oSphereRadius = oSp.PropertyRadius.MeasuredValue(doc.ActiveMeasure) / 2
        End If

        oSphereData.dSize = oSphereRadius

        Return oSphereData

    End Function

    Private Function GetProbeDiameter(oCurrentSphere As Feat_Sphere) As Double

        'This function looks at the referenced SylaDor Feat_Sphere item and extracts the
        ' Stylus tip diameter from this item
        'Returns the stylus tip diameter in whatever units are native to the SylaDor document
        Const pwi_units_Inches = 0
        Dim sProbeDiameter As Object

        doc = pi.ActiveDocument ' Refresh the document pointer to avoid a processing delay exporting the output template to the file system
        ' Get the units of the current document
        Dim iUnits = doc.Units

        ' Get the identity card of the current probe item. It holds the probe property values for the current probe
        Dim sProbeInfo As Object
        ' The text before "</diameter" ends with ">" followed by the diameter value. The last 7
        ' characters are taken and split at ">", so element 1 is the value. This only works while
        ' the value is at most 6 characters long. Example: "...<diameter>6.0</diameter>" gives
        ' "ter>6.0", which yields "6.0".
        sProbeInfo = Split((oCurrentSphere.CNCProbePath.Items(0).Definition.SensorDefinition.IdentityCard), "</diameter")

        sProbeInfo = Split(Mid(sProbeInfo(0), Len(sProbeInfo(0)) - 6), ">")

        sProbeDiameter = sProbeInfo(1)

        ' For inch documents the value is divided by 25.4, e.g. 6.0 becomes about 0.2362.
        If iUnits = pwi_units_Inches Then sProbeDiameter = sProbeDiameter / 25.4

        oCurrentSphere = Nothing

        Return sProbeDiameter

    End Function

#End Region

#Region "Application Toolbar File Menu Functions"

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        ' This closes the application
        Me.Close()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Show()
    End Sub

    Private Sub SingleTipToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SingleTipToolStripMenuItem.Click
        iProbeType = ProbeType_STANDARD
    End Sub

    Private Sub OffsetStarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OffsetStarToolStripMenuItem.Click
        iProbeType = ProbeType_OFFSET
    End Sub

#End Region


    Private Sub DisableErrorMapToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DisableErrorMapToolStripMenuItem.Click

        Dim sProbeToolName As String

        'The process gets the name of the active probe tool from the active SylaDor document
        If CheckDocumentValidity(DOCUMENT_ONLY_ERROR_MAP_FUNCTIONS) = False Then Exit Sub
        sProbeToolName = GetProbeToolName()
        If sProbeToolName = "FunctionFail" Then Exit Sub

        iErrorMapState = EnableDisableOMVErrorMap(sProbeToolName, Probe_Error_Map_Disable)

        If iErrorMapState = Probe_Error_Map_Rename_Fail Then
            iErrorCode = 24
            MsgBox("Unable to disable the probe error map." & vbCr &
                "Do you have sufficient account priveleges to rename the file, or is the file" & vbCr &
                "write protected?" & vbCr &
                "Error code " & iErrorCode, vbExclamation, "Error Map Disable Fail")
            ' The disable failed, so the .pem is still in place and the status goes back to
            ' Active.
            ErrorMapStatus.Text = ErrorMapState_ERROR_MAP_EXISTS
            ErrorMapStatus.Refresh()
        End If

    End Sub

    Private Sub EnableErrorMapToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnableErrorMapToolStripMenuItem.Click
        'The process gets the name of the active probe tool from the active SylaDor document
        If CheckDocumentValidity(DOCUMENT_ONLY_ERROR_MAP_FUNCTIONS) = False Then Exit Sub

        If GetProbeToolName() <> "FunctionFail" Then

            If EnableDisableOMVErrorMap(GetProbeToolName(), Probe_Error_Map_Enable) = Probe_Error_Map_Rename_Fail Then

                ' This element of the function handles the outcome of an attempt
                ' to enable the error map with copy. Error branches (different folder is an error branch but handled earlier)

                iErrorCode = 25
                MsgBox("Unable to enable the probe error map." & vbCr &
                    "Do you have sufficient account priveleges to rename the file, or is the file" & vbCr &
                    "write protected?" & vbCr &
                       "Error code " & iErrorCode, vbExclamation, "Error Map Disable Fail")
                ' The enable failed, so the .tmp is still in place and the status stays Disabled.
                ErrorMapStatus.Text = ErrorMapState_DISABLED_ERROR_MAP_EXISTS
                ErrorMapStatus.Refresh()
                Exit Sub

            End If

        End If

    End Sub

    ' This function performs the disable and enable of various OMV probe error maps
    Private Function EnableDisableOMVErrorMap(sProbeName As String, iState As Integer) As Integer

        ' Error map files are <folder><probe>.pem when enabled and <folder><probe>.tmp when
        ' disabled. Switching copies one to the other and then deletes the source, so a failed
        ' copy leaves the original file where it was.
        Dim iMapState As Integer

        ' These are the component parts of the error map path
        Dim sErrorMapFilePath As String = sErrorMapFolder & sProbeName
        Dim sErrorMapEnabledExtension = ".pem"
        Dim sErrorMapDisabledExtension = ".tmp"

        Dim bCopy As Boolean = True ' This being true copies the error map file to the OMVProbeErrorMap folder. Will become false if folder is not copied

        If iState = Probe_Error_Map_Enable Then ' Copy to enable the probe error map
            ' Find the currently inactive error map file in the Error Map folder
            ' If it exists, copy it to the error map folder and rename it to the enabled name and extension
            If System.IO.File.Exists(sErrorMapFilePath & sErrorMapDisabledExtension) Then
                If System.IO.File.Exists(sErrorMapFilePath & sErrorMapEnabledExtension) Then
                    ' If there is a difference between the probe error map files then warn the operator that they will be replacing the existing error map file with a different version
                    If MsgBox("Warning - An error map file for the current probe already exists," & vbCrLf &
                                "If you proceed with this operation the current error map file will" & vbCrLf &
                                "be replaced with an older error map file. Do you wish to proceed?", MsgBoxStyle.YesNo, "Reinstate Previous Error Map") = MsgBoxResult.No Then
                        ' Answering No leaves both files untouched and reports the map as Active,
                        ' because the .pem is still there.
                        bCopy = False
                    End If
                    ' Delete the older error map file if the user proceeds
                    If bCopy = True Then
                        Try
                            System.IO.File.Delete(sErrorMapFilePath & sErrorMapEnabledExtension)
                        Catch ex As Exception
                            iMapState = Probe_Error_Map_Rename_Fail
                            Return iMapState
                        End Try
                    End If

                    ErrorMapStatus.Text = ErrorMapState_ERROR_MAP_EXISTS
                    iMapState = Probe_Error_Map_Active
                End If
                ' Rename the file back to the enabled format if copy is true
                If bCopy = True Then
                    Try
                        System.IO.File.Copy(sErrorMapFilePath & sErrorMapDisabledExtension, sErrorMapFilePath & sErrorMapEnabledExtension)
                    Catch ex As Exception
                        ErrorMapStatus.Text = ErrorMapState_ENABLE_FAIL
                        iMapState = Probe_Error_Map_Rename_Fail
                        Return iMapState
                    End Try
                    ' The .tmp is deleted only after the copy succeeds.
                    System.IO.File.Delete(sErrorMapFilePath & sErrorMapDisabledExtension)
                    ErrorMapStatus.Text = ErrorMapState_ERROR_MAP_EXISTS
                    iMapState = Probe_Error_Map_Active
                End If
            ElseIf System.IO.File.Exists(sErrorMapFilePath & sErrorMapEnabledExtension) Then
                ErrorMapStatus.Text = ErrorMapState_ERROR_MAP_EXISTS
                iMapState = Probe_Error_Map_Active
            Else
                ErrorMapStatus.Text = ErrorMapState_NO_ERROR_MAP_FILES
                iMapState = Probe_Error_Map_Inactive
            End If
        Else ' Disable error map
            If My.Computer.FileSystem.FileExists(sErrorMapFilePath & sErrorMapEnabledExtension) Then

                Try
                    ' The copy overwrites any existing .tmp, so the newest enabled map replaces an
                    ' older disabled one.
                    System.IO.File.Copy(sErrorMapFilePath & sErrorMapEnabledExtension, sErrorMapFilePath & sErrorMapDisabledExtension, True)
                Catch ex As Exception
                    ErrorMapStatus.Text = ErrorMapState_DISABLE_FAIL
                    Return Probe_Error_Map_Rename_Fail
                End Try
                System.IO.File.Delete(sErrorMapFilePath & sErrorMapEnabledExtension)
                ' Set the status of the error map to disabled as it has been renamed with the disabled extension successfully
                ErrorMapStatus.Text = ErrorMapState_DISABLED_ERROR_MAP_EXISTS
            Else
                ErrorMapStatus.Text = ErrorMapState_NO_ERROR_MAP_FILES
                iMapState = Probe_Not_Error_Mapped
            End If
        End If

        ' A successful disable never sets iMapState, so it returns 0. Callers only test for
        ' Probe_Error_Map_Rename_Fail.
        Return iMapState

    End Function

    Private Function GetErrorMapState() As String
        ' This function checks that a SylaDor document is open.
        ' Then it determines whether PI is configured with an Error Map Folder
        ' Set a variable to the name of the probe tool in use for the active PWI document
        ' Then check whether that probe has an error map in the Error Map Folder

        Dim sProbeTool As String
        Dim sActionStatus As String = ErrorMapState_NO_ERROR_MAP_FILES

        ' Silent startup mode: with no document the state is Unknown and no message is shown.
        If Not CheckDocumentValidity(DOCUMENT_ONLY_STARTUP) Then Return ErrorMapState_UNKNOWN

        ' Determine the Error Map Folder
        If Not SetErrorMapFolder() Then Return ErrorMapState_EM_FOLDER_NOT_SET

        'Get the name of the active probe tool
        sProbeTool = GetProbeToolName()

        ' If No probe tool in the PWI document then cannot continue, exit the function
        If sProbeTool = "FunctionFail" Then
            sActionStatus = ErrorMapState_NO_PROBE_NAME
            Return sActionStatus
        End If

        ' Does this probe already have a disabled error map in the Error Map Folder?
        If My.Computer.FileSystem.FileExists(sErrorMapFolder & sProbeTool & ".tmp") Then
            sActionStatus = ErrorMapState_DISABLED_ERROR_MAP_EXISTS
        End If

        ' Does this probe already have an enabled error map in the Error Map Folder?
        If My.Computer.FileSystem.FileExists(sErrorMapFolder & sProbeTool & ".pem") Then
            ' The .pem test comes after the .tmp test, so when both files exist the state is
            ' Active.
            sActionStatus = ErrorMapState_ERROR_MAP_EXISTS
        End If

        Return sActionStatus

    End Function

    ''' <summary>
    ''' Sets sErrorMapFolder, which EnableDisableOMVErrorMap relies on. It runs through
    ''' GetErrorMapState at load and on every timer tick, and it creates the folder when it is
    ''' missing.
    ''' </summary>
    Private Function SetErrorMapFolder() As Boolean

        ' Do not permit the active proces to enable or disable error maps where SylaDor does not have
        ' an assigned Error Maps Folder. If the folder does not exist then display an error message
        ' and exit the function .

        ' The ErrorMapsFolder parameter is determined using the COM version

        ' COMVersion & installMajorVersion properties are used as follows:
        ' COMVersion          installMajorVersion    Version                                                    Error Map path
        ' 19 or higher                                SylaDor 2021 and above (was like a service pack)      C:\ProgramData\Autodesk\SylaDor\OMVProbeErrorMaps
        ' 50                      4                   Version 15&16 To SylaDor Release 2020 with R4         C:\ProgramData\Autodesk\SylaDor\OMVProbeErrorMaps
        ' 50                      3                   Version 14.3, 15 & 16 to SylaDor Release 2020.x (3)   C:\ProgramData\Autodesk\SylaDor\OMVProbeErrorMaps
        ' 40                      2                   Version 13.2 to version 14.2 (SylaDor R13.2-14)       <Installation Folder>\OMVProbeErrorMaps
        'no version specified                        Version 13.1 and below                                     unsupported

        Dim oFSO As Object = CreateObject("Scripting.FileSystemObject")
        Dim sSystemDriveLetter As String = Mid(Environment.SystemDirectory, 1, 3)
        Dim pi As SylaDor.Application

        ' sSylaDorCOM is converted to a number for this comparison. "19" gives 19 >= 12.2, so
        ' the error map folder is the ProgramData one.
        If sSylaDorCOM >= 12.2 Then ' 12.2 and higher must use COMVersion to determine the value thus: <COMVersion>. eg <19> for 2021. Update this select case numerical value when the COM version for PI is updated.
            sErrorMapFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Autodesk\SylaDor\OMVProbeErrorMaps"

            ' Determine if the ErrorMapsFolder exists. Sometimes it might have been deleted and requires restoration before use
            If Not oFSO.FolderExists(sErrorMapFolder) Then
                Try
                    oFSO.CreateFolder(sErrorMapFolder)
                Catch ex As Exception
                    iErrorCode = 9
                    MsgBox("Error map folder does not exist and cannot be created!" & vbCr &
                           "Do you have sufficient account priveleges to create folders" & vbCr &
                           "in the ProgramData folder?" & vbCr &
                           "Error code " & iErrorCode, vbExclamation, "Folder Create Error")
                    Return False
                End Try
            End If

        Else

            pi = GetObject(, "SylaDor.Application")
            sErrorMapFolder = pi.path & "\OMVProbeErrorMaps"
        End If

        ' The trailing backslash lets callers append the probe name directly, e.g.
        ' <folder>\<probe>.pem.
        sErrorMapFolder = sErrorMapFolder & "\"
        oFSO = Nothing
        Return True
    End Function

    ''' <summary>
    ''' The interval is 1000 ms. Each tick also re-attaches to SylaDor through
    ''' CheckDocumentValidity, which ends the application when SylaDor is gone.
    ''' </summary>
    Private Sub WorkerTimer_Tick(sender As Object, e As EventArgs) Handles WorkerTimer.Tick
        ' This timer in conjunction with the global boolean variables allows the application to react to changes in the SylaDor state

        If bPIClosed = True Then
            ' The close flag comes from pi_ApplicationBeforeClose. The form is closed from this
            ' timer tick rather than from inside the event handler.
            doc = Nothing
            Me.Close()
        End If

        ' Use a boolean for error maps, enabled, disabled, not error mapped or unkown
        ' Use the same boolean as an input for the calibrate and error mapping functions

        If bPIDocumentOpen Then
            CheckButton.Enabled = True

            ' Re-reads the error map files on every tick, so renames made outside the application
            ' show within one interval. Calibrate stays disabled while the map is Active.
            ErrorMapStatus.Text = GetErrorMapState()
            If ErrorMapStatus.Text = ErrorMapState_ERROR_MAP_EXISTS Then
                CalibrateButton.Enabled = False
            Else
                CalibrateButton.Enabled = True
            End If
            ErrorMapStatus.Refresh()

        Else
            CalibrateButton.Enabled = False
            CheckButton.Enabled = False

            ErrorMapStatus.Text = ErrorMapState_UNKNOWN
            ErrorMapStatus.Refresh()


        End If

    End Sub

#Region "SylaDor Events"

    ''' <summary>
    ''' Event handlers only set flags; the timer acts on them.
    ''' </summary>
    Private Sub pi_ApplicationBeforeClose(ByRef accepted As Boolean) Handles pi.ApplicationBeforeClose
        ' The application beforeClose event
        bPIClosed = True
    End Sub

    Private Sub pi_DocumentActivate(doc As SylaDor.Document) Handles pi.DocumentActivate
        'The document activate event
        bPIDocumentOpen = True

    End Sub

    Private Sub pi_DocumentBeforeClose(doc As SylaDor.Document, ByRef Cancel As Boolean) Handles pi.DocumentBeforeClose
        ' The document beforeClose event
        bPIDocumentOpen = False
    End Sub

    Private Sub pi_DocumentOpen(doc As SylaDor.Document) Handles pi.DocumentOpen
        'The document open event
        bPIDocumentOpen = True
    End Sub

    Private Sub pi_NewDocument(doc As SylaDor.Document) Handles pi.NewDocument
        ' The document new event
        bPIDocumentOpen = True
    End Sub

#End Region


    ''' <summary>
    ''' Saves the choice and rebuilds the controller list from the new path.
    ''' </summary>
    Private Sub PreinstalledToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PreinstalledToolStripMenuItem.Click
        sTemplatePath = pi.path & "\OMV_CalibrationTemplates"
        CreateApplicationSettings(sTemplatePath)
        FillInControllersCombo(ControllerComboBox)
    End Sub

    Private Sub UserToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UserToolStripMenuItem.Click
        sTemplatePath = sProgramDataFolder & "\Autodesk\SylaDor\OMV_CalibrationTemplates"
        CreateApplicationSettings(sTemplatePath)
        FillInControllersCombo(ControllerComboBox)
    End Sub

    ''' <summary>
    ''' Replaces the whole settings file on every call.
    ''' </summary>
    Private Function CreateApplicationSettings(sPath As String) As Boolean
        ' This function creates a text file to store key application settings such as the templates path
        ' This allows the templates directory to be redirected from the default, to a location specifically generated for a user
        ' Typically, the user will generate a set of controller templates useful in their work group, and copy these templates to
        ' a common folder that is accessible to the application

        If System.IO.File.Exists(sApplicationSettingsFile) Then
            System.IO.File.Delete(sApplicationSettingsFile)
        End If

        Dim oVout = My.Computer.FileSystem.OpenTextFileWriter(sApplicationSettingsFile, False)
        ' The format must stay "TemplatesPath = <path>", because FillInControllersCombo strips
        ' exactly that prefix.
        oVout.WriteLine("TemplatesPath = " & sPath)
        oVout.WriteLine("END")
        oVout.Close()

        Return True

    End Function

End Class
