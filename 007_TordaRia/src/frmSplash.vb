Imports System.IO

Friend NotInheritable Class frmSplash

    Private iPastTime As Integer
    Friend iLastTime As Integer
    Friend bExitWithFadeEffect As Boolean
    Friend eAppStatus As ApplicationTools.enumAppStatus

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set the title of the form.
        With oParrentAssemblyInfo

            'application title
            If (Not .Title = "") Then
                lblApplicationTitle.Text = .Title
            Else
                ' Falls back to the assembly name without its extension when the title is empty.
                lblApplicationTitle.Text = Path.GetFileNameWithoutExtension(.AssemblyName)
            End If

            'version and application status
            lblVersion.Text = String.Format("Version {0}", .Version) & " - " & eAppStatus.ToString

            'version text color
            Dim VCol As Color = lblVersion.ForeColor
            ' Any other status keeps the label's existing colour.
            Select Case eAppStatus
                Case ApplicationTools.enumAppStatus.Development : VCol = Color.BlueViolet
                Case ApplicationTools.enumAppStatus.Alpha : VCol = Color.Red
                Case ApplicationTools.enumAppStatus.Beta : VCol = Color.DarkOrange
            End Select
            lblVersion.ForeColor = VCol

            'copyright
            lblCopyright.Text = .Copyright

            oTimer = New Timer
            oTimer.Interval = 40
            oTimer.Enabled = True
        End With
    End Sub

    Private Sub oTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oTimer.Tick
        iPastTime += oTimer.Interval

        ' Elapsed time counts ticks rather than clock time: with iLastTime at 2000, the 51st tick
        ' (2040 ms) is the first one past it.
        If iPastTime > iLastTime Then
            'Show the form long enough.  Dispose.
            If (Me.Opacity = 0) Or (Not bExitWithFadeEffect) Then
                oTimer.Stop()
                oTimer.Dispose()
                Me.Dispose()
            Else
                ' Each later tick lowers the opacity by 0.05 until it reads 0, and then the timer
                ' and the form are disposed.
                Me.Opacity = Me.Opacity - 0.05
            End If
        End If
    End Sub

    Private Sub CloseSplash(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click, pgrSplash.Click, lblVersion.Click, lblApplicationTitle.Click, lblCopyright.Click
        oTimer.Stop()
        oTimer.Dispose()
        Me.Dispose()
    End Sub
End Class
