''' <summary>
''' Start of the tool: the form gets the running host's Application in pi before it loads, as the
''' host gives it, and the tool ends when its form is closed or left hidden by Exit.
''' </summary>
Public Module Starter

    Public Sub Main()
        Application.EnableVisualStyles()
        Dim frm As New CopyItems
        frm.pi = New SylaDor.Application
        AddHandler frm.VisibleChanged, Sub() frm.BeginInvoke(New MethodInvoker(Sub() If Not frm.Visible Then Application.ExitThread()))
        Application.Run(frm)
    End Sub

End Module
