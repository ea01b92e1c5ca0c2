''' <summary>
''' Start of the tool: the form gets the running host's Application in pi before it loads, as the
''' host gives it, and the tool ends when its form is closed or left hidden with no message open.
''' </summary>
Public Module Starter

    Public Sub Main()
        Application.EnableVisualStyles()
        Dim frm As New CopyItems
        frm.pi = New SylaDor.Application
        AddHandler Application.Idle, Sub() If Not frm.Visible AndAlso Application.OpenForms.Count = 1 Then Application.ExitThread()
        Application.Run(frm)
    End Sub

End Module
