' Lets the user type a part name and opens the matching .pwi file from a parts folder in the host
' application object held in mPWI. The folder path is read from the current user's registry at
' load, can be changed through the Set Path menu, and is saved back to the same registry value.
' Each edit of the name box starts Timer1. The lookup runs on its Tick: it checks the folder with
' CheckPath, then either opens the file and closes the form, or shows frmNotFound.
Imports System.Windows.Forms
Imports SylaDor

''' <summary>
''' Part-name entry window. A pause after typing opens the matching .pwi file from the parts folder
''' in the SylaDor application held in mPWI.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Host application object. Timer1_Tick reads its active document and opens files through it,
    ''' and the reference is cleared when the form closes.
    ''' </summary>
    Public mPWI As SylaDor.Application
    Public mDefaultPartPath As String = "C:\Dcam\Parts"
    ''' <summary>
    ''' Empty until it is loaded from the registry, chosen from the menu or set in the Load catch.
    ''' CheckPath rejects an empty value.
    ''' </summary>
    Public mPartPath As String = ""
    Public mPartName As String = ""
    ''' <summary>
    ''' Built in Timer1_Tick as mPartPath\mPartName.pwi, so "C:\Parts" and "A12" give
    ''' "C:\Parts\A12.pwi".
    ''' </summary>
    Public mFullPartPath As String = ""

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            txtPartName.Text = ""
            Try
                Dim tDirInfo As System.IO.DirectoryInfo
                tDirInfo = New System.IO.DirectoryInfo(mDefaultPartPath)
                If tDirInfo.Exists = False Then
                    Try
                        tDirInfo.Create()
                    Catch
                    End Try
                End If
            Catch
                ' Reached only if checking or creating the default folder throws. A stored
                ' registry value still replaces this below.
                mPartPath = "C:\"
            End Try

            Dim x, z As String
            x = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\BarCodeAddIn\Path", "PartPath", Nothing)

            Try
                ' GetValue returns Nothing when the key or value is absent, which leaves mPartPath
                ' unchanged.
                If Not My.Computer.Registry.GetValue("HKEY_CURRENT_USER\BarCodeAddIn\Path", "PartPath", Nothing) Is Nothing Then
                    mPartPath = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\BarCodeAddIn\Path", "PartPath", Nothing)
                    lblPartPath.Text = mPartPath
                End If
            Catch
                MsgBox("Could Not Retrieve Part Directory Path from the Registry" & vbCrLf & "Use Setup, Set Path to Parts Direcotry, to Set the Path", MsgBoxStyle.Information, "frmMain_Load")

            End Try
        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Information, "frmMain_Load")
        End Try

        ' Runs even when no path was loaded, so an unset path gives a warning at startup.
        CheckPath(mPartPath)

    End Sub

    Private Sub mnuSetPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetPath.Click

        FolderBrowser1.Description = "Path to Parts Directory"
        FolderBrowser1.SelectedPath = "C:\"
        Dim msfResult As DialogResult = FolderBrowser1.ShowDialog(Me)
        If msfResult = DialogResult.OK Then
            mPartPath = FolderBrowser1.SelectedPath
            lblPartPath.Text = mPartPath


            Try
                ' This is the same key and value that Load reads, so the chosen folder is used on
                ' the next start.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\BarCodeAddIn\Path", "PartPath", mPartPath)
            Catch
                MsgBox("Could Not Save Part Directory Path to the Registry", MsgBoxStyle.Information, "mnuSetPath_Click")
            End Try

        End If

    End Sub

    Private Sub lblPartPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPartPath.TextChanged
        Dim sReplace, sNewLabel, sStart As String
        Dim iStart As Integer

        sStart = lblPartPath.Text
        ' Paths of 40 or more characters keep their first 3 characters and the tail that starts at
        ' a backslash within the last 37. For a 50-character path, the search begins at index 13,
        ' so the label shows at most 40 characters.
        If sStart.Length >= 37 + 3 Then
            sReplace = sStart.Substring(0, 3)
            iStart = sStart.IndexOf("\", sStart.Length - 37)
            If iStart >= 0 Then
                sNewLabel = sStart.Substring(iStart, sStart.Length - iStart)

                lblPartPath.Text = sReplace + sNewLabel
            End If
        End If

    End Sub

    Private Sub txtPartName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPartName.TextChanged
        ' The lookup runs on the timer tick rather than on each keystroke.
        Timer1.Start()


    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            Dim tMeas As SylaDor.measure
            ' When the box is empty, mFullPartPath keeps its previous value.
            If txtPartName.Text <> "" Then
                txtPartName.Text = Trim(txtPartName.Text)
                mPartName = txtPartName.Text
                mFullPartPath = mPartPath & "\" & mPartName & ".pwi"
            End If

            If CheckPath(mPartPath) = False Then Exit Sub

            If System.IO.File.Exists(mFullPartPath) Then
                If Not mPWI.ActiveDocument Is Nothing Then
                    ' Matching by file name alone means a same-named file that is already open
                    ' stops the open and closes this form.
                    If mPWI.ActiveDocument.Name = mPartName & ".pwi" Then
                        Timer1.Stop()
                        MsgBox("The Document you Requested is Already Open", MsgBoxStyle.Information, "timer1_tick")
                        Me.Close()
                        Exit Sub
                    End If
                End If

                mPWI.Documents.Open(mFullPartPath, True)
                ' A new measure named with the current time is made active before the two commands
                ' run.
                tMeas = mPWI.ActiveDocument.Measures.Add()
                tMeas.Name = Now.ToString
                mPWI.ActiveDocument.ActiveMeasure = tMeas
                mPWI.ExecuteCommandID(35010)
                mPWI.ExecuteCommandID(35005)
                Me.Close()
                Exit Sub
            ElseIf txtPartName.Text <> "" Then
                Timer1.Stop()
                Dim myFrm As New frmNotFound
                myFrm.StartPosition = FormStartPosition.CenterParent
                myFrm.ShowDialog()
                txtPartName.SelectionStart = Len(txtPartName.Text())
                txtPartName.SelectionLength = 0

                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Information, "Timer1_Tick")
            Exit Sub
        Finally
            ' Runs on every exit path, including the Exit Sub branches, so the timer is always
            ' stopped after a tick.
            Timer1.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Returns False for an empty path or a missing folder. In that case it also stops Timer1,
    ''' shows a message and clears the name box.
    ''' </summary>
    Function CheckPath(ByVal sPath As String) As Boolean
        Dim bPathValid As Boolean = True
        If sPath = "" Then
            bPathValid = False
        Else
            Dim tDirinfo As System.IO.DirectoryInfo
            tDirinfo = New System.IO.DirectoryInfo(sPath)

            If tDirinfo.Exists = False Then
                bPathValid = False
            End If
        End If

        If bPathValid = False Then
            Timer1.Stop()
            MsgBox("The Path to the Parts Directory is Invalid" & vbCrLf & "Check that the Path is Accessible or Reset the Path using Setup", MsgBoxStyle.Information, "CheckPath")
            txtPartName.Text = ""
            Return False
        Else
            Return True
        End If

    End Function

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Stops further ticks so they cannot reach mPWI after it is set to Nothing.
        Timer1.Enabled = False
        mPWI = Nothing
        Me.Dispose()
    End Sub

    Private Sub lblPartPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPartPath.Click

    End Sub
End Class
