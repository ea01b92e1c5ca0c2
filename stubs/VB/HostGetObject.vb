' Stand-in for Visual Basic's GetObject when it asks for the running host: Mono's VB runtime cannot reach a
' running COM server, so GetObject(, "SylaDor.Application") gives the one shared stand-in Application.
' Linked into the VB parts that call GetObject (<Compile Include="..\..\stubs\VB\HostGetObject.vb" />); as a
' module of the part's own root namespace it is found before Microsoft.VisualBasic.Interaction.GetObject.
' Any other request is passed on to the VB runtime.
Friend Module HostGetObject
    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If String.IsNullOrEmpty(PathName) AndAlso String.Equals([Class], "SylaDor.Application", StringComparison.OrdinalIgnoreCase) Then
            Return Global.SylaDor.ApplicationClass.Instance
        End If
        Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function
End Module
