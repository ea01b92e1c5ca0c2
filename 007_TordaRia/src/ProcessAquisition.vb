' Embeds the main window of another running program into a WinForms control through user32 calls.
' The constructor finds the process by name, reparents its main window into the control and sizes
' it to fit. SetApplicationSizeToParent must be called again whenever the control's size changes.
' ReleaseProcessToDesktop hands the window back to the desktop.
Option Strict On
Imports System.Windows.Forms

Friend Class ProcessAquisition

    Private oProdProcess As Process
    Private iParentHwnd As Integer
    Private oParent As Control

    Private Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer

    Private Declare Function GetDesktopWindow Lib "user32" () As Integer

    Private Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer

    Private Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hwndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    ''' <summary>
    ''' Requires exactly one running process with the given name, given without ".exe", and throws
    ''' otherwise.
    ''' </summary>
    Public Sub New(ByVal ProcessName As String, ByRef ParentWindow As Control)
        Dim atProcess() As Process

        atProcess = Diagnostics.Process.GetProcessesByName(ProcessName)

        If atProcess Is Nothing Then
            Throw New Exception("The process is not running.")
        End If

        If atProcess.Length = 0 Then
            Throw New Exception("The process is not running.")
        End If

        If atProcess.Length <> 1 Then
            Throw New Exception("More than one process is running.")
        End If

        oProdProcess = atProcess(0)

        Try
            ' Handles go to the user32 declarations as 32-bit Integers. A handle too large for
            ' CInt, or any failure reading the control's handle, is rethrown with this message.
            iParentHwnd = CInt(ParentWindow.Handle.ToInt64)
        Catch ex As Exception
            Throw New Exception("This object cannot be used to aquire this process.")
        End Try

        'Grab the process and plant it in the new location.
        LockWindowUpdate(GetDesktopWindow)
        ' Desktop drawing is locked around the reparenting to avoid redraw flicker. The main
        ' window handle is read at this moment and is zero for a process without a main window.
        SetParent(oProdProcess.MainWindowHandle.ToInt32, iParentHwnd)
        LockWindowUpdate(0)

        oParent = ParentWindow

        Call SetApplicationSizeToParent()
    End Sub

    Public Sub ReleaseProcessToDesktop()
        'Release the process back to the desktop.
        If Not oProdProcess Is Nothing Then
            LockWindowUpdate(GetDesktopWindow)
            ' Skips the reparent if the program has already exited, but still releases the drawing
            ' lock.
            If (Not oProdProcess.HasExited) Then
                SetParent(oProdProcess.MainWindowHandle.ToInt32, GetDesktopWindow)
            End If
            LockWindowUpdate(0)
        End If
    End Sub

    Public Sub SetApplicationSizeToParent()
        If Not oProdProcess Is Nothing Then
            If Not oProdProcess.HasExited Then
                ' Places the window at (0,0) inside the parent, sized to the control's Width and
                ' Height. Flag &H10 (SWP_NOACTIVATE) keeps it from being activated.
                SetWindowPos(oProdProcess.MainWindowHandle.ToInt32, 0, 0, 0, oParent.Width, oParent.Height, &H10)
            End If
        End If
    End Sub

    Friend ReadOnly Property ApplicationProcess() As Process
        Get
            Return oProdProcess
        End Get
    End Property

End Class
