' Reads command-line switches, then either runs the error-map step with no window and quits, or
' shows the single shared form PF and starts a message loop. Main must set bSilentMode and
' sSourceMSRFile before PF uses them.
Imports System.IO
Namespace OMVCalibrateEM
Module Module1
    Dim PF As Form1 = New Form1
    Public bSilentMode As Boolean
    Public sSourceMSRFile As String
    Public sDestinationMSRFile As String
    Public Sub Main(ByVal CommandLineArguments() As String)
        Application.EnableVisualStyles()

        bSilentMode = False
        Dim bEcho As Boolean = False
        Dim sEchoText As String = ""

        For Each sArg As String In CommandLineArguments
            sEchoText = sEchoText & sArg & vbNewLine
            sArg = sArg.ToLower
            If sArg = "-d" Then bEcho = True
            If sArg = "-s" Then bSilentMode = True
            ' Matching happens after lowercasing, so the stored path is lowercase too:
            ' -SOURCE:C:\A.msr gives c:\a.msr.
            If InStr(sArg, "-source:") <> 0 Then sSourceMSRFile = Replace(sArg, "-source:", "")
        Next

        If bEcho = True Then MsgBox("Arguments" & vbNewLine & sEchoText)
        If bSilentMode = True Then

            If File.Exists(sSourceMSRFile) = False Then
                MsgBox("Source File Not Found" & vbNewLine & sSourceMSRFile, MsgBoxStyle.Exclamation) : Application.Exit()
                Exit Sub
            End If

            PF.ApplyErrorMap(bSilentMode)
            Application.Exit()
            Exit Sub
        End If

        ShowForm()
        ' Run without a form keeps the loop alive until ExitApplication calls Application.Exit.
        Application.Run()
    End Sub
    Public Sub ExitApplication()
        Application.Exit()
    End Sub

    Public Sub ShowForm()
        PF.Show()
    End Sub

End Module
End Namespace
