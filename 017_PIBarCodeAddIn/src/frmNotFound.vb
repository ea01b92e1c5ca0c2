' Shows a not-found notice that closes and disposes itself on the first Timer2 tick.
Imports System.Windows.Forms
Imports SylaDor

Public Class frmNotFound

    Private Sub frmNotFound_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer2.Enabled = True
        Timer2.Start()
    End Sub

    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Timer2.Stop()
        Timer2.Enabled = False
        Timer2.Dispose()
        Me.Close()
        Me.Dispose()

    End Sub

End Class
