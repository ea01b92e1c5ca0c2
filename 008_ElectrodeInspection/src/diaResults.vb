' Shows the nominal X, Y, Z and C values held by diaNominals so the user can adjust them, add
' optional offsets and export them to a results file. On load it copies the electrode name, pallet
' type and coordinates from diaNominals, formats them to iNumberOfDigits decimals, tries to show a
' JPG beside the open document and translates the UI. OKButtonClick builds the target path from
' settings on frmElectrodeInspection and writes one of three formats: an appended single line for
' OPS flavour, a template file through RealSparkGap, or a plain text block. The cancel buttons
' either end the application or hide this form and return to frmPI2EDM.
Imports System.IO

Public Class diaResults
    Private App_path As String = System.AppDomain.CurrentDomain.BaseDirectory
    Public sX As String = ""
    Public sY As String = ""
    Public sZ As String = ""
    Public sC As String = ""
    ''' <summary>
    ''' Written into both the template export and the plain export, but nothing in this class
    ''' assigns it, so it must be set by whoever shows the form.
    ''' </summary>
    Public sAlignmentFile As String
    ''' <summary>
    ''' Decimal places used by DislpayValueTextBox, so with 3 a value of 12.3456 shows as 12.346.
    ''' </summary>
    Public iNumberOfDigits As Integer = 3
    Public localPI As SylaDor.Application
    ''' <summary>
    ''' Load derives the preview image path from this document's FullPathName.
    ''' </summary>
    Public localDoc As SylaDor.Document

    Private Sub diaResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True

        Me.Activate()
        ' The exported notice stays hidden until an export succeeds.
        txtNotifyResultsExported.Visible = False

        ' diaNominals is only hidden, so FormLoad can still read its fields.
        diaNominals.Hide()

        FormLoad()

        'Load images

        Dim newImage As System.Drawing.Image

        Try
            ' The preview is expected next to the document under the same name with .jpg instead
            ' of .pwi; a missing file or any other failure is swallowed and the picture box keeps
            ' its previous image.
            newImage = System.Drawing.Image.FromFile(localDoc.FullPathName.Replace(".pwi", ".jpg"), True)
            PictureBox1.Image = newImage
        Catch
        End Try

        'Translation of UI to current culture
        Dim Translate As New Localise

        Try
            ' Translation errors are ignored, leaving the designer text in place.
            Translate.LoadTextFileForTranslation(Me)
        Catch

        End Try
        Translate = Nothing


    End Sub

    Private Sub CancelButtonClick()

        Me.Hide()
        ' Lets diaNominals run its own cancel handling before the main form is shown again.
        diaNominals.CancelButtonClick()
        frmPI2EDM.Show()

    End Sub

    ''' <summary>
    ''' Replaces every comma with a period, so "1,5" becomes "1.5" and text without commas is
    ''' returned unchanged.
    ''' </summary>
    Public Function NoComma(ByVal s As String) As String

        If InStr(s, ",") > 0 Then
            NoComma = Replace(s, ",", ".")
        Else
            NoComma = s
        End If

    End Function

    Private Sub FormLoad()
        Label6.Text = diaNominals.strElectrName
        Label7.Text = diaNominals.strElectrPalletType

        ' The nominal strings are converted with CDbl and reformatted, so a nominal of "5" shows
        ' as 5.000 with three digits.
        DislpayValueTextBox(txX, CDbl(diaNominals.sX))
        DislpayValueTextBox(txY, CDbl(diaNominals.sY))
        DislpayValueTextBox(txZ, CDbl(diaNominals.sZ))
        DislpayValueTextBox(txC, CDbl(diaNominals.sC))

        ' The offset group is visible only when frmElectrodeInspection allows offsets.
        If frmElectrodeInspection.AllowOffset = False Then
            grpApplyOffset.Visible = False
        Else
            grpApplyOffset.Visible = True
        End If

        OK_Button.Enabled = True
        Me.Refresh()

    End Sub

    Private Sub OKButtonClick()

        Dim strDate As String
        Dim sExportFilename As String

        Dim ExportFilenameIncludeJobDetails As String
        Dim ExportFilenameIncludeDate As Boolean
        Dim ExportFileLocation As String
        Dim IncludeJobDetailsInExportFilename As Boolean
        Dim JobDetails As String = ""
        Dim ExportFileName As String
        Dim OpenFileInNotepad As Boolean
        Dim RaiseExplorer As Boolean

        ' The long date goes into the file name and into the header of the plain export.
        strDate = Today.ToLongDateString
        sExportFilename = ""

        ExportFilenameIncludeDate = frmElectrodeInspection.IncludeDateInExportFileName
        ExportFileLocation = frmElectrodeInspection.ExportResultsTo
        IncludeJobDetailsInExportFilename = frmElectrodeInspection.IncludeJobDetailsInExportFileName
        ExportFileName = ""
        ExportFileName = frmElectrodeInspection.ExportResultsToNonExistingFileName
        OpenFileInNotepad = frmElectrodeInspection.OpenResultsFileInNotepad
        RaiseExplorer = frmElectrodeInspection.ExploreResultsFileFolder

        'Build file name
        If ExportFilenameIncludeDate = True Then
            ' Slashes are replaced because they cannot appear in a file name.
            strDate = strDate.Replace("/", "_")
            ' The name variable starts as Nothing, which VB concatenation treats as an empty
            ' string.
            ExportFilenameIncludeJobDetails += strDate

            ' With job details on, electrode E1, pallet P2 and export name res.txt give
            ' "<date>_E1_P2_res.txt"; with them off the result is "<date>_res.txt".
            If IncludeJobDetailsInExportFilename = False Then
                ExportFilenameIncludeJobDetails = ExportFilenameIncludeJobDetails & "_" & ExportFileName
            Else
                JobDetails = Label6.Text & "_" & Label7.Text
                ExportFilenameIncludeJobDetails = ExportFilenameIncludeJobDetails & "_" & JobDetails & "_" & ExportFileName
            End If

        Else
            ' Without the date the name is either the export name alone or, with job details,
            ' "E1_P2_res.txt".
            If IncludeJobDetailsInExportFilename = False Then
                ExportFilenameIncludeJobDetails = ExportFilenameIncludeJobDetails & ExportFileName
            Else
                JobDetails = Label6.Text & "_" & Label7.Text
                ExportFilenameIncludeJobDetails = ExportFilenameIncludeJobDetails & JobDetails & "_" & ExportFileName
            End If
        End If


        ' The labels are checked only after the name is built; when either one is empty nothing is
        ' written and the OK button stays enabled.
        If Label6.Text = "" Or Label7.Text = "" Then
            MsgBox("No job details")
        Else

            ' If ExportFileLocation already ends in a backslash, this join doubles it; the OPS and
            ' plain branches collapse it below.
            ExportFilenameIncludeJobDetails = ExportFileLocation & "\" & ExportFilenameIncludeJobDetails


            ' OPS flavour is detected by "OPS" appearing anywhere in ElectrodeFlavour.
            If InStr(frmElectrodeInspection.ElectrodeFlavour, "OPS") > 0 Then

                Dim OPSText As String = ""

                OPSText = frmElectrodeInspection.sSessionName & " "

                OPSText = OPSText & frmElectrodeInspection.sPalletName & " "
                OPSText = OPSText & "X=" & txX.Text & " " & "Y=" & txY.Text & " "
                OPSText = OPSText & "Z=" & txZ.Text & " " & "C=" & txC.Text & " "
                OPSText = OPSText & "U=" & TextBox1.Text & vbCrLf

                ExportFilenameIncludeJobDetails = Replace(ExportFilenameIncludeJobDetails, "\\", "\")

                ' AppendAllText creates the file if needed and appends, so each OPS export adds
                ' one CRLF-terminated line to the same file.
                IO.File.AppendAllText(ExportFilenameIncludeJobDetails, OPSText)


            Else


                If frmElectrodeInspection.ExportFileTemplate <> "" Then

                    ' A missing template is reported and the method leaves without writing
                    ' anything.
                    If File.Exists(frmElectrodeInspection.ExportFileTemplate) = False Then
                        MessageBox.Show(frmElectrodeInspection.ExportFileTemplate & "not found.")
                        Exit Sub
                    End If

                    Dim templateFile As String
                    templateFile = frmElectrodeInspection.ExportFileTemplate
                    Dim electrodeID As String
                    electrodeID = Label6.Text
                    Dim palletType As String
                    palletType = Label7.Text

                    Dim RSG As New PIRealSparkGap.RealSparkGap
                    ' The writer receives the coordinates and offsets as their displayed text,
                    ' along with the template path and the target path.
                    RSG.WriteResultsFileGFFormat(electrodeID, palletType, txX.Text, txY.Text, txZ.Text, txC.Text, sAlignmentFile, txOffsetX.Text, txOffsetY.Text, txOffsetZ.Text, templateFile, ExportFilenameIncludeJobDetails)

                    txtNotifyResultsExported.Visible = True
                    txtNotifyResultsExported.Text = "Reuslt exported."

                ElseIf frmElectrodeInspection.ExportFileTemplate = "" Then

                    Dim sResults As String = ""

                    sResults = Label6.Text & vbCrLf
                    sResults = sResults & Label7.Text & vbCrLf
                    sResults = sResults & "X=" & txX.Text & " " & "Y=" & txY.Text & " "
                    sResults = sResults & "Z=" & txZ.Text & " " & "C=" & txC.Text & " "
                    sResults = sResults & "U=" & TextBox1.Text

                    ' A blank line separates the coordinates from the >>...<< metadata lines.
                    sResults = sResults + vbCrLf & vbCrLf
                    sResults = sResults & ">>" & strDate & "<<" & vbCrLf
                    sResults = sResults & ">>" & sAlignmentFile & "<<" & vbCrLf
                    sResults = sResults & ">> Offset X: " & txOffsetX.Text & "<<" & vbCrLf
                    sResults = sResults & ">> Offset Y: " & txOffsetY.Text & "<<" & vbCrLf
                    sResults = sResults & ">> Offset Z: " & txOffsetZ.Text & "<<" & vbCrLf

                    ExportFilenameIncludeJobDetails = Replace(ExportFilenameIncludeJobDetails, "\\", "\")

                    ' WriteAllText replaces any existing file of that name, unlike the OPS branch,
                    ' which appends.
                    IO.File.WriteAllText(ExportFilenameIncludeJobDetails, sResults)


                End If


            End If


            ' OK is disabled after a write so the same result is not exported twice; FormLoad
            ' enables it again.
            OK_Button.Enabled = False

            ' Explorer, Notepad and the notice are raised only when the file exists after writing.
            If File.Exists(ExportFilenameIncludeJobDetails) = True Then

                If RaiseExplorer = True Then
                    ' GetParent gives the folder that contains the results file, which is what
                    ' Explorer opens.
                    RaiseExplorerWindow(Directory.GetParent(ExportFilenameIncludeJobDetails).ToString)
                End If

                If OpenFileInNotepad = True Then
                    System.Diagnostics.Process.Start("notepad.exe", ExportFilenameIncludeJobDetails)
                End If

                txtNotifyResultsExported.Visible = True
                txtNotifyResultsExported.Text = "Reuslt exported."
            End If

        End If

        ' The form takes focus again, since Notepad or Explorer may have taken it.
        Activate()

    End Sub

    Public Sub RaiseExplorerWindow(ByVal p As String)
        System.Diagnostics.Process.Start("explorer.exe ", p)
    End Sub

    Private Sub Cancel_Button_Click_1(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        ' When sList holds entries, End stops the whole application at once; otherwise the form
        ' closes and control returns to the main form.
        If frmElectrodeInspection.sList.Count <> 0 Then
            End
        Else
            DialogResult = DialogResult.Cancel
            CancelButtonClick()
            Me.Close()

        End If


    End Sub

    Private Sub OK_Button_Click_1(sender As Object, e As EventArgs) Handles OK_Button.Click
        OKButtonClick()

    End Sub

    Private Sub txX_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txX.KeyPress
        TxtBoxFilter(e, txX.Text)
    End Sub

    Private Sub txY_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txY.KeyPress
        TxtBoxFilter(e, txY.Text)
    End Sub

    Private Sub txZ_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txZ.KeyPress
        TxtBoxFilter(e, txZ.Text)
    End Sub

    Private Sub txOffsetX_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txOffsetX.KeyPress
        TxtBoxFilter(e, txOffsetX.Text)
    End Sub

    Private Sub txOffsetY_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txOffsetY.KeyPress
        TxtBoxFilter(e, txOffsetY.Text)
    End Sub

    Private Sub txOffsetZ_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txOffsetZ.KeyPress
        TxtBoxFilter(e, txOffsetZ.Text)
    End Sub

    Private Sub txC_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txC.KeyPress
        TxtBoxFilter(e, txC.Text)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        OKButtonClick()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' This exit checks the session name instead of sList and either ends the application or
        ' returns to the main form.
        If frmElectrodeInspection.sSessionName <> "" Then
            End
        Else
            DialogResult = DialogResult.Cancel
            CancelButtonClick()
            Me.Close()
        End If

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The form is only hidden, so its values survive a return from diaNominals.
        Me.Hide()
        diaNominals.Show()
    End Sub

    Private Sub DislpayValueTextBox(ByVal txBox As TextBox, ByVal dValue As Double)
        ' FormatNumber rounds to iNumberOfDigits, so 2.71828 displays as 2.718.
        txBox.Text = FormatNumber(dValue, iNumberOfDigits)
    End Sub

    ''' <summary>
    ''' Works on the text as it was before the key; setting KeyChar to Nothing drops the key.
    ''' </summary>
    Private Sub TxtBoxFilter(ByVal e As KeyPressEventArgs, ByVal sTextBoxText As String)

        Select Case e.KeyChar

            Case ChrW(Keys.Back) 'Backspace is always allowed

            ' A period, comma or minus is swallowed once the text holds a period or
            ' comma after its first character. InStr is 1-based, so a separator in position 1 does
            ' not block it.
            Case "."c, ","c, "-"c 'Period, comma and minus sign

                ' For example, with "12.5" the period sits at position 3, so a further period,
                ' comma or minus is dropped.
                If InStr(sTextBoxText, ".") > 1 Then
                    e.KeyChar = Nothing
                    Return
                End If

                If InStr(sTextBoxText, ",") > 1 Then
                    e.KeyChar = Nothing
                    Return
                End If

            Case Else
                ' Stop the character from being entered into the control since it is non-numerical.
                If Char.IsNumber(e.KeyChar) = False Then
                    e.KeyChar = Nothing
                End If
        End Select

    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        TxtBoxFilter(e, TextBox1.Text)
    End Sub

    ''' <summary>
    ''' Adds the three offsets to the displayed X, Y and Z and leaves C unchanged; each run adds
    ''' them again, so X 10.000 with offset 0.5 becomes 10.500 and then 11.000.
    ''' </summary>
    Public Sub ApplyOffset()
        Dim sngX As Double
        Dim sngY As Double
        Dim sngZ As Double

        Dim sngOffsetXX As Double
        Dim sngOffsetYY As Double
        Dim sngOffsetZZ As Double

        ' The coordinates are converted without TryParse, while the offsets below are validated.
        sngX = Convert.ToDouble(txX.Text)
        sngY = Convert.ToDouble(txY.Text)
        sngZ = Convert.ToDouble(txZ.Text)

        ' All three offsets must parse before anything changes; an empty or invalid offset shows a
        ' message and leaves X, Y and Z as they were.
        If Not Double.TryParse(txOffsetX.Text, sngOffsetXX) OrElse Not Double.TryParse(txOffsetY.Text, sngOffsetYY) OrElse Not Double.TryParse(txOffsetZ.Text, sngOffsetZZ) Then
            MsgBox("Invalid offset")
            Exit Sub
        End If

        sngX += sngOffsetXX
        sngY += sngOffsetYY
        sngZ += sngOffsetZZ


        DislpayValueTextBox(txX, sngX)
        DislpayValueTextBox(txY, sngY)
        DislpayValueTextBox(txZ, sngZ)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs)
        ApplyOffset()

    End Sub

    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button4.Click
        ApplyOffset()

    End Sub
End Class
