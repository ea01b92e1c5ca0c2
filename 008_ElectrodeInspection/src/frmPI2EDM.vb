' Lets the user choose a measurement template from the pwi folder, then hands the SylaDor
' application and document to diaNominals. On load the form connects to SylaDor and lists the
' subfolders of the application's pwi folder in Combo1. For the chosen folder, LoadImages pairs up
' to four jpg previews with pwi files by their leading digit and shows the pictures on Command1 to
' Command4. Pressing a picture button puts its pwi name into strDocName and Label1. The measure
' button opens that template, or reuses SylaDor's active document when Label1 is empty, and then
' hides this form. sSelectedPath, strDocName and Label1 must change together, so a folder change
' clears both the label and the name.
Imports System.IO
Public Class frmPI2EDM


    'PWI Doc Selection Window

    Dim sApplicationPath As String = My.Application.Info.DirectoryPath

    Public WithEvents pi As SylaDor.Application
    Public WithEvents doc As SylaDor.Document
    Dim sI As SylaDor.SequenceItem
    Dim oMeasure As SylaDor.measure
    Dim strDocName As String
    Dim strDocPath As String

    Dim sLabels As String
    Dim asLabels As String()

    Public StartMeasureFromPI As Boolean = True
    Public IncludeJobDetailsInExportFileName As Boolean = False
    Public IncludeDateInExportFileName As Boolean = False
    Public ExportResultsTo As String = ""
    Public InputFrom As String = ""
    Public InputResultsFrom As String = ""
    Public AlignementFile As String = ""
    Public AlignmntsFolder As String = ""
    Public bAlignmentFromTheInputFile As Boolean = False
    Public bExportToFile As Boolean = False
    Public OpenResultsFileInNotepad As Boolean = False
    Public ExploreResultsFileFolder As Boolean = False


    Public strImportDataPath As String = ""
    Public SelectedjpgImage As String = ""
    Public SelectedpwiSession As String = ""
    ''' <summary>
    ''' Slots 0 to 3 hold the full paths of jpg files whose names start with "1-" to "4-". sPWI
    ''' holds only the bare file names of the matching pwi files, and the measure button later puts
    ''' sSelectedPath in front of them.
    ''' </summary>
    Dim sImages(3) As String 'get file path and names in selected folder
    Dim sPWI(3) As String

    Public sSelectedPath As String = ""
    Dim oGr As SylaDor.GeometricGroup = Nothing

    Public sLang As String = ""
    ''' <summary>
    ''' Rebuilds both slot arrays for sPath and reloads the button pictures. The old button bitmaps
    ''' are disposed first, so the image files they were loaded from are released before new ones
    ''' are read.
    ''' </summary>
    Public Sub LoadImages(ByVal sPath As String)
        Dim sFiles As String()
        Dim nRc As Integer
        Dim sTemp As String
        Dim oldImg As Image
        Array.Clear(sImages, 0, sImages.Length)
        Array.Clear(sPWI, 0, sPWI.Length)
        For Each oButton As Button In {Command1, Command2, Command3, Command4}
            oldImg = oButton.Image
            oButton.Image = Nothing
            If oldImg IsNot Nothing Then oldImg.Dispose()
        Next
        ' A missing folder gives an empty array, so UBound is -1 and the loop never runs. All
        ' slots then stay empty, and every pwi slot is cleared below.
        If Directory.Exists(sPath) Then
            sFiles = Directory.GetFiles(sPath.Replace("\", Path.DirectorySeparatorChar))
        Else
            sFiles = New String() {}
        End If
        'Assign each image file by its class to photo
        For nRc = 0 To UBound(sFiles)
            'Assign each image file by its class to photo
            If InStr(Path.GetFileName(sFiles(nRc)), ".jpg") > 0 Then
                Select Case Mid(Path.GetFileName(sFiles(nRc)), 1, 2)
                    Case "1-"
                        sImages(0) = sFiles(nRc)
                    Case "2-"
                        sImages(1) = sFiles(nRc)
                    Case "3-"
                        sImages(2) = sFiles(nRc)
                    Case "4-"
                        sImages(3) = sFiles(nRc)

                End Select
            ElseIf InStr(Path.GetFileName(sFiles(nRc)), ".pwi") > 0 Then
                Select Case Mid(Path.GetFileName(sFiles(nRc)), 1, 1)
                    Case "1"
                        sPWI(0) = Path.GetFileName(sFiles(nRc))
                    Case "2"
                        sPWI(1) = Path.GetFileName(sFiles(nRc))
                    Case "3"
                        sPWI(2) = Path.GetFileName(sFiles(nRc))
                    Case "4"
                        sPWI(3) = Path.GetFileName(sFiles(nRc))
                End Select
            End If

        Next
        ' A pwi file is kept only when its slot also has a picture. Otherwise its name is cleared,
        ' so the button cannot select a template that has no preview.
        If File.Exists(sImages(0)) Then
            Dim img As Bitmap
            img = New Bitmap(sImages(0))
            Command1.Image = img
        Else
            sPWI(0) = ""
        End If
        If File.Exists(sImages(1)) Then
            Dim img As Bitmap
            img = New Bitmap(sImages(1))
            Command2.Image = img
        Else
            sPWI(1) = ""
        End If
        If File.Exists(sImages(2)) Then
            Dim img As Bitmap
            img = New Bitmap(sImages(2))
            Command3.Image = img
        Else
            sPWI(2) = ""
        End If
        If File.Exists(sImages(3)) Then
            Dim img As Bitmap
            img = New Bitmap(sImages(3))
            Command4.Image = img
        Else
            sPWI(3) = ""
        End If
        ' Clears any template chosen in the previous folder, so it cannot be opened from the new
        ' path.
        strDocName = ""
    End Sub

    Private Sub Command14_Click()

    End Sub


    ''' <summary>
    ''' Checks run in order: SylaDor must be created, its CMM driver must be readable, and the
    ''' device must be connected, or the application ends. Only after that are the templates and the
    ''' translation loaded.
    ''' </summary>
    Private Sub frmPI2EDM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sSelectedPath = "" 'reset the selected path
        TopMost = True
        ControlBox = False
        WindowState = FormWindowState.Normal
        pi = Nothing
        'look for SylaDor - if it isn't auto something funny

        Try
            ' If SylaDor cannot be reached, pi stays Nothing and the application ends.
            pi = CType(CreateObject("SylaDor.Application"), SylaDor.Application)
            pi.Visible = True
            pi.DelayInspection = True
        Catch ex As Exception
            ' If CreateObject succeeded but setting Visible or DelayInspection threw, pi is not
            ' Nothing and loading goes on.
            If pi Is Nothing Then
                End
            End If
        End Try
        Dim oCMM As CMMDRIVER3Lib.CMMDriver
        Try
            oCMM = pi.CMMDriver
        Catch ex As Exception
            MessageBox.Show("SylaDor Manual is not running.")
            End
            oCMM = Nothing
        End Try
        If oCMM IsNot Nothing Then
            If Not oCMM.ActiveProtocol.Connected Then

                MsgBox("Connect SylaDor to the measuring device.")
                End


            End If

        End If

        TopMost = True



        Combo1.Text = ""
        Label1.Text = ""
        ' In option 5 the folder controls are disabled, so Label1 stays empty and the measure
        ' button can only reuse SylaDor's active document.
        If frmElectrodeInspection.g_optionSelected = 5 Then 'no templates required
            Combo1.Enabled = False
            frmBlock.Enabled = False
        Else
            'find the folders inside the pwi folder -those will be the templates
            FillComboWithFolderNames()
            ' Builds the path from the selected folder name. For example, folder "Job1" gives the
            ' application path plus "\pwi\Job1\".
            sSelectedPath = sApplicationPath & "\pwi\" & Combo1.Text & "\"
            Combo1.Refresh()
            LoadImages(sSelectedPath)
        End If

        TopMost = True

        Label1.Text = ""
        Dim loc As New Localise()
        ' Translation errors are swallowed, so the form still opens with its default texts.
        Try
            loc.LoadTextFileForTranslation(Me) 'language selection
        Catch
        End Try
        loc = Nothing
    End Sub

    Private Sub btnMeasure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        pi.Visible = True
        If Not LoadOptions() Then
            MsgBox("Use Options to configure PIElectrode.")

        End If
        If Label1.Text = "" Then
            MsgBox("Press a button to select a template pwi file.")

            Exit Sub
        End If

        If Not pi.ActiveDocument Is Nothing Then
            pi.Documents.Close()
            doc = Nothing
        End If
        If File.Exists(sSelectedPath & strDocName) Then
            pi.Documents.Open((sSelectedPath & strDocName))

        Else
            MsgBox(sSelectedPath & strDocName & " does not exist." & vbCrLf & vbCrLf & "No such template.")

            Exit Sub
        End If


        doc = pi.ActiveDocument
        If ExportResultsTo <> "" Then
            Me.Hide()

            diaNominals.oPi = pi
            diaNominals.oDoc = doc
            diaNominals.sAlignment = AlignementFile

            diaNominals.Show()
            diaNominals.Focus()
        End If


    End Sub

    ''' <summary>
    ''' Each picture button selects the pwi for its own slot. An empty slot gives an empty Label1,
    ''' which the measure button treats as no selection.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click

        strDocName = sPWI(0)
        Label1.Text = strDocName

    End Sub
    Private Sub Command2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click

        strDocName = sPWI(1)
        Label1.Text = strDocName
    End Sub

    Private Sub Command3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click

        strDocName = sPWI(2)
        Label1.Text = strDocName
    End Sub

    Private Sub Command4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click

        strDocName = sPWI(3)
        Label1.Text = strDocName
    End Sub
    ''' <summary>
    ''' Returns True only when the year is 1900. For example, #1/1/1900# gives True and #1/1/2000#
    ''' gives False.
    ''' </summary>
    Public Function IsDateNotMeasure(ByVal dateD As Date) As Boolean
        'pass in a date(all nz values) and return true

        If Year(dateD) = 1900 Then
            Return True
        Else
            Return False

        End If

    End Function
    Private Sub Form_Resize()

        On Error GoTo Form_Resize_Error
Form_Resize_Error:
123:    Err.Clear()

    End Sub

    Private Sub mnuOptions_Click()

    End Sub

    Private Sub pi_DocumentActivate(ByVal doc As SylaDor.Document)
        Label1.Text = doc.Name
    End Sub

    Private Sub Form_QueryUnload(ByVal Cancel As Integer, ByVal UnloadMode As Integer)
        If MsgBox("Exit PIElectrode?", vbYesNo + vbSystemModal, "PIElectrode") = vbYes Then
            End
        End If
        Cancel = 1
        Show()
    End Sub


    Private Sub mnuContents_Click()
        CreateObject("WScript.Shell").Exec("C:\WINDOWS\hh.exe """ & sApplicationPath & "\lang\PIElectrode_" & LTrim(RTrim(sLang)) & ".chm""")
    End Sub

    Private Sub mnuAbout_Click()
    End Sub

    Public Sub TemplateSelected()

        Label1.Text = strDocName

    End Sub
    ''' <summary>
    ''' InStr must return more than 1, so "True" has to start after the first character. "x=True"
    ''' gives True, but "True" on its own gives InStr 1 and so False.
    ''' </summary>
    Private Function IsSet(ByVal s As String) As Boolean
        If InStr(s, "True") > 1 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns the trimmed text after the first "=". For example, "Export = C:\out" gives "C:\out".
    ''' With no "=", InStr is 0, so Mid starts at 1 and the whole trimmed line is returned.
    ''' </summary>
    Public Function GetValue(ByVal sLine As String) As String
        Return Trim(Mid(sLine, InStr(sLine, "=") + 1))
    End Function
    ''' <summary>
    ''' Copies the export, input and alignment settings from frmElectrodeInspection into this form's
    ''' public fields. The alignment file depends on gIsElectrode: E_Alignment when it is True,
    ''' W_Alignment otherwise. The function always returns True, so the callers' warning message is
    ''' never shown.
    ''' </summary>
    Public Function LoadOptions() As Boolean
        StartMeasureFromPI = True
        IncludeJobDetailsInExportFileName = frmElectrodeInspection.IncludeDateInExportFileName
        IncludeDateInExportFileName = frmElectrodeInspection.IncludeDateInExportFileName
        ExportResultsTo = frmElectrodeInspection.ExportResultsTo
        InputFrom = frmElectrodeInspection.ImportJobDetailsFrom
        InputResultsFrom = frmElectrodeInspection.InputFileName
        AlignmntsFolder = frmElectrodeInspection.CHUCKAlignmentsFolder
        If frmElectrodeInspection.gIsElectrode Then AlignementFile = frmElectrodeInspection.E_Alignment Else AlignementFile = frmElectrodeInspection.W_Alignment

        OpenResultsFileInNotepad = frmElectrodeInspection.OpenResultsFileInNotepad
        ExploreResultsFileFolder = frmElectrodeInspection.ExploreResultsFileFolder

        Return True
    End Function

    ''' <summary>
    ''' Lists each subfolder name of the pwi folder and selects the first one, so a template folder
    ''' is loaded without any user action. When the pwi folder is missing, the combo stays empty and
    ''' a message is shown instead.
    ''' </summary>
    Public Sub FillComboWithFolderNames()

        strDocPath = sApplicationPath & "\pwi\"
        Combo1.Items.Clear()
        If Not Directory.Exists(strDocPath) Then 'there are no templates yet
            MsgBox("No templates found.", vbSystemModal)
            Exit Sub
        End If
        Dim listdirs() As String = Directory.GetDirectories(strDocPath)

        For Each itm As String In listdirs
            itm = Path.GetFileName(itm)
            itm = itm.Replace("\", "")
            Combo1.Items.Add(itm)
        Next

        If Combo1.Items.Count > 0 Then
            Combo1.SelectedItem = Combo1.Items(0).ToString
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Dispose()

        frmElectrodeInspection.Show()
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' Every text change, including typing, rebuilds sSelectedPath and reloads the images. Label1
    ''' is cleared so a template chosen in the previous folder is not used.
    ''' </summary>
    Private Sub Combo1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Combo1.TextChanged
        sSelectedPath = sApplicationPath & "\pwi\" & Combo1.Text & "\"
        Label1.Text = ""
        LoadImages(sSelectedPath)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TopMost = False


    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Help.ShowHelp(Me, sApplicationPath & "\lang\PIElectrode_" & sLang & ".chm")
    End Sub

    Private Sub Combo1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Combo1.SelectedIndexChanged


    End Sub

    ''' <summary>
    ''' With no session name there is nothing to go back to, so the application ends. Otherwise this
    ''' form is disposed and the main form is shown again.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If frmElectrodeInspection.sSessionName = "" Then
            End
        Else
            Me.Dispose()
            frmElectrodeInspection.Show()
        End If


    End Sub

    ''' <summary>
    ''' Opens the chosen template or reuses the active document, hides this form and passes the
    ''' document on to diaNominals.
    ''' </summary>
    Private Sub btnMeasure_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeasure.Click
        pi.Visible = True
        If Not LoadOptions() Then
            MsgBox("Use Options to configure PIElectrode.")

        End If
        ' An empty Label1 means no template button was pressed, so the document already open in
        ' SylaDor is reused instead.
        If Label1.Text = "" Then
            If Not pi.ActiveDocument Is Nothing Then
                doc = pi.ActiveDocument
            Else
                MessageBox.Show("Open a document to reuse.")
                Exit Sub
            End If

        Else

            ' All open documents are closed before the template is opened, so ActiveDocument read
            ' below is the template just opened.
            If Not pi.ActiveDocument Is Nothing Then
                pi.Documents.Close()
                doc = Nothing
            End If
            If File.Exists(sSelectedPath & strDocName) Then
                pi.Documents.Open((sSelectedPath & strDocName))

            Else
                MsgBox(sSelectedPath & strDocName & " does not exist." & vbCrLf & vbCrLf & "No such template.")

                Exit Sub
            End If
        End If
        doc = pi.ActiveDocument
        doc.ProbePathVerificationMode = False

        Me.Hide()

        ' diaNominals receives the application, the document, the alignment file, and the session
        ' and pallet names. The chip ID is reset to empty before the dialog is shown.
        diaNominals.oPi = pi
        diaNominals.oDoc = doc

        diaNominals.sAlignment = AlignementFile
        diaNominals.strChipID = ""
        diaNominals.strElectrName = frmElectrodeInspection.sSessionName
        diaNominals.strElectrPalletType = frmElectrodeInspection.sPalletName
        diaNominals.Show()
        diaNominals.Focus()


    End Sub


End Class
