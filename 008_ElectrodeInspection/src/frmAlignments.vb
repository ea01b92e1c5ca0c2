' Lets the user pick a chuck alignment .mat file under a root folder, open the measuring session
' saved beside it, and overwrite the .mat with a newly measured alignment. Choosing files runs as
' a chain of events. Setting txRootFolder.Text fills ComboBox1 with subfolders. Selecting the
' first of these fills ComboBox2 with .mat names. Selecting the first name runs DisplayAlignment,
' which sets txAlignment.Text and the calibration checkbox. Load, Cancel and Button4 share
' g_pi_Start, and Button4 exports through whatever document is active there.
Imports SylaDor

Public Class frmAlignments

    ''' <summary>
    ''' Name without extension of the first .mat file found in the chosen subfolder, or empty when
    ''' there is none; load checks it before testing the calibration age.
    ''' </summary>
    Dim sSelectedMatFile As String = ""
    ''' <summary>
    ''' Shared by the event handlers: the root folder after txRootFolder_TextChanged, then
    ''' root\subfolder after ComboBox1 changes.
    ''' </summary>
    Dim sPath As String = ""
    Dim strAlignmentFolder As String = ""
    Dim sCHUCKAlignmentSessionFile As String = ""
    Dim sAlignment As String = ""

    ''' <summary>
    ''' Application instance into which load opens the session document; Cancel closes its active
    ''' document and Button4 exports from it.
    ''' </summary>
    Public g_pi_Start As New SylaDor.Application

    Dim doc As SylaDor.Document = Nothing
    Dim oMeasure As SylaDor.measure = Nothing


    Private Sub btnBrowseForAlignmentFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseForAlignmentFolder.Click
        ' The dialog starts at the current root; choosing a different folder changes the text and
        ' reruns the combo chain through txRootFolder_TextChanged.
        FolderBrowserDialog1.SelectedPath = txRootFolder.Text
        FolderBrowserDialog1.ShowDialog()
        txRootFolder.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The session file sits beside the alignment under the same name: for example,
        ' ...\A\chuck1.mat becomes ...\A\chuck1.pwi.
        Dim sFile As String = Replace(txAlignment.Text, ".mat", ".pwi")
        If IO.File.Exists(sFile) Then
            ' Opens the session through a newly created Application object, not through
            ' g_pi_Start.
            Dim pi_Start As New SylaDor.Application
            doc = pi_Start.Documents.Open(sFile)
            ' Adds a fresh measure named with the current date and time and makes it active, so
            ' the next measurement is recorded apart from earlier ones.
            oMeasure = doc.Measures.Add
            oMeasure.Name = Date.Now.ToString
            doc.ActiveMeasure = oMeasure
        Else
            MessageBox.Show("No matching document.")
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ComboBox2.Items.Clear()
        ' An empty selection leaves sPath at its previous value.
        If ComboBox1.SelectedItem.ToString <> "" Then
            sPath = txRootFolder.Text + "\" + ComboBox1.SelectedItem.ToString
        End If
        ' Filling selects the first file, which raises ComboBox2_SelectedIndexChanged and
        ' DisplayAlignment; the result is that file's name, or empty when the folder holds no .mat
        ' files.
        sSelectedMatFile = FillComboWithFileNames(sPath, "*.mat", ComboBox2)
        If sSelectedMatFile <> "" Then
            txAlignment.Text = txRootFolder.Text + "\" + ComboBox1.SelectedItem.ToString + "\" + ComboBox2.SelectedItem.ToString + ".mat"
        End If
    End Sub

    Public Function GetFoldersFromFolder(ByVal sPath As String) As String()
        ' Also changes the process working directory as a side effect.
        System.IO.Directory.SetCurrentDirectory(sPath)
        GetFoldersFromFolder = System.IO.Directory.GetDirectories(sPath)
    End Function

    Private Sub frmAlignments_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The form stays on top and has no close box, so Cancel is its way out.
        Me.TopMost = True
        Me.ControlBox = False
        strAlignmentFolder = frmElectrodeInspection.CHUCKAlignmentsFolder
        txRootFolder.Text = strAlignmentFolder

        ' This only finds a file because setting txRootFolder.Text above fires the cascade that
        ' fills both combos and sets txAlignment.Text; moving that assignment below here leaves
        ' the name empty.
        sCHUCKAlignmentSessionFile = Replace(txAlignment.Text, ".mat", ".pwi")
        ' Opened into g_pi_Start, so Button4 and Cancel later find it as ActiveDocument.
        If IO.File.Exists(sCHUCKAlignmentSessionFile) Then
            g_pi_Start.Documents.Open(sCHUCKAlignmentSessionFile)
        End If

        If frmElectrodeInspection.RecalibrateAfterDays Then
            If sSelectedMatFile <> "" Then
                ' Repeats the age check that DisplayAlignment already ran during the combo chain.
                If AlignmentFileCalibrationOverdue(txAlignment.Text) Then
                    chkCalibrateChuck.Checked = True
                Else
                    chkCalibrateChuck.Checked = False
                End If
            End If
        End If


        Dim oLocalise As New Localise
        oLocalise.CreateTextFileForTranslation(Me)
        oLocalise.CleanTextFile(Me)
        ' A failed translation load is ignored, so the form still opens in its untranslated text.
        Try
            oLocalise.LoadTextFileForTranslation(Me)
        Catch
        End Try
        oLocalise = Nothing


    End Sub

    Public Sub FillComboWithFolderNames(ByVal sRoot As String, ByVal oCombo As ComboBox)
        oCombo.Items.Clear()
        Dim sSubFolders() As String
        ' A missing root shows a message and leaves the combo empty.
        If IO.Directory.Exists(sRoot) = False Then
            MsgBox("No templates found.", MsgBoxStyle.SystemModal)
            Exit Sub
        End If
        sSubFolders = IO.Directory.GetDirectories(sRoot)
        If sSubFolders.Length = 0 Then
            MessageBox.Show("No alignments subfolders found.")
            Exit Sub
        End If
        For Each sFolder In sSubFolders
            sFolder = IO.Path.GetFileName(sFolder)
            sFolder = sFolder.Replace("\", "")
            oCombo.Items.Add(sFolder)
        Next
        ' Selecting the first subfolder raises ComboBox1_SelectedIndexChanged, which fills the
        ' file combo.
        oCombo.SelectedItem = oCombo.Items(0).ToString
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            ' Close doc
            If g_pi_Start.ActiveDocument IsNot Nothing Then
                ' g_pi_Start is cleared only when a document was active.
                g_pi_Start.ActiveDocument.Close()
                doc = Nothing
                g_pi_Start = Nothing
            End If

            ' Close form
            Me.Dispose()
            ' Any exception here is swallowed and skips the remaining steps, including reshowing
            ' the main form.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Hide()
            frmElectrodeInspection.Show()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Compares the file's last-write time with now in whole days. With NumberOfDays = 10, an age
    ''' of 10 days 3 hours gives True and 9 days 23 hours gives False. A missing file gives False.
    ''' An existing file is also copied into txAlignment.Text.
    ''' </summary>
    Public Function AlignmentFileCalibrationOverdue(ByVal sAlignment As String) As Boolean

        If IO.File.Exists(sAlignment) Then
            txAlignment.Text = sAlignment
            Dim dtFileTime As DateTime = FileDateTime(sAlignment)
            Dim dtCurrent As DateTime = DateAndTime.Now
            If (dtCurrent - dtFileTime).Days >= frmElectrodeInspection.NumberOfDays Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    Private Sub DisplayAlignment()
        Dim sFile As String
        ' Both combos must have a selection, because SelectedItem.ToString is called on each.
        Dim sItem As String = ComboBox2.SelectedItem.ToString
        Dim sSelectedAlignmentFolder As String
        sSelectedAlignmentFolder = ComboBox1.SelectedItem.ToString

        sFile = Me.txRootFolder.Text + "\" + sSelectedAlignmentFolder + "\" + sItem + ".mat"
        If IO.File.Exists(sFile) Then
            txAlignment.Text = sFile

            ' When recalibration by age is off, the checkbox keeps its previous state.
            If frmElectrodeInspection.RecalibrateAfterDays Then
                If AlignmentFileCalibrationOverdue(sFile) Then
                    chkCalibrateChuck.Checked = True
                Else
                    chkCalibrateChuck.Checked = False
                End If
            End If

        End If
    End Sub

    Public Function FillComboWithFileNames(ByVal sFolder As String, ByVal sPattern As String, ByVal oCombo As ComboBox) As String
        Dim sFiles() As String
        Dim sReturn As String = ""
        oCombo.Items.Clear()
        sFiles = GetFilesFromFolder(sFolder, sPattern)
        If sFiles Is Nothing Then
            Return ""
        End If
        If sFiles.Length = 0 Then
        Else
            For Each sFile In sFiles
                ' Reduces a full path to the bare name, for example C:\R\A\chuck1.mat to chuck1;
                ' Replace removes every case-sensitive ".mat".
                sFile = IO.Path.GetFileName(sFile)
                sFile = sFile.Replace("\", "")
                sFile = sFile.Replace(".mat", "")
                oCombo.Items.Add(sFile)
            Next
            oCombo.SelectedItem = oCombo.Items(0).ToString
            sReturn = oCombo.SelectedItem
        End If
        FillComboWithFileNames = sReturn
    End Function

    Public Function GetFilesFromFolder(ByVal sPath As String, ByVal sPattern As String) As String()
        'Does not fetch from subfolders.
        Dim sFiles As String()
        ' Starts as an empty array, so an unreadable folder yields zero names instead of Nothing.
        ReDim sFiles(-1)
        Try
            sFiles = System.IO.Directory.GetFiles(sPath, sPattern)
        Catch
        End Try
        GetFilesFromFolder = sFiles
    End Function

    Private Sub grpCHUCK_Enter(sender As Object, e As EventArgs) Handles grpCHUCK.Enter

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        If g_pi_Start.ActiveDocument IsNot Nothing Then

            doc = g_pi_Start.ActiveDocument
            Try
                ' An unmeasured measure is deleted and nothing is exported; a failure reading
                ' ActiveMeasure is reported as no real measure.
                If doc.ActiveMeasure.MeasureState = PWI_MeasureState.pwi_ms_NOT_MEASURED Then
                    MessageBox.Show("Not measured.")
                    doc.ActiveMeasure.Delete()
                    Exit Sub
                End If
            Catch
                MessageBox.Show("No real measure.")
                Exit Sub
            End Try


            sAlignment = IO.Path.GetFileName(txAlignment.Text)

            Dim oTargetAlignment As SylaDor.IAlignmentGeometricPLP = Nothing
            ' Keeps the last geometric alignment in sequence order, making each match active in
            ' turn.
            For Each oItem As SylaDor.SequenceItem In doc.SequenceItems
                If oItem.ItemType = PWI_EntityItemType.pwi_alg_FromGeometrics_ Then
                    oTargetAlignment = oItem
                    doc.ActiveItem = oTargetAlignment
                End If
            Next

            If oTargetAlignment IsNot Nothing Then
                ' Any answer other than No exports the alignment computed in the active measure
                ' over the .mat file at txAlignment.Text.
                If MessageBox.Show("Are you sure you want to overwrite " & sAlignment & "?", sAlignment, MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.No Then
                    oTargetAlignment.ExportToFile(doc.ActiveMeasure, txAlignment.Text)
                End If
            End If

        End If
    End Sub

    Private Sub txRootFolder_TextChanged(sender As Object, e As EventArgs) Handles txRootFolder.TextChanged
        ' Both combos are emptied first; if the new root does not exist they stay empty.
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox1.Text = ""
        ComboBox2.Text = ""
        If IO.Directory.Exists(txRootFolder.Text) Then
            sPath = txRootFolder.Text
            FillComboWithFolderNames(sPath, ComboBox1)
        End If
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Runs on every selection change, including the first-item selection made by
        ' FillComboWithFileNames.
        DisplayAlignment()
    End Sub
End Class
