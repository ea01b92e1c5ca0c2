' Stand-in for the Windows kernel32 ini-file calls (GetPrivateProfileString/WritePrivateProfileString),
' which Mono cannot call: the same signatures, reading and writing the ini file as plain text.
' Sections and keys match without regard to case or surrounding blanks, as on Windows.
Friend Module PrivateProfile

    Private Function FindSection(ByVal lines As List(Of String), ByVal section As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            Dim line As String = lines(i).Trim()
            If line.StartsWith("[") AndAlso line.EndsWith("]") AndAlso
               String.Equals(line.Substring(1, line.Length - 2).Trim(), section.Trim(), StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ' Index of the key's line inside the section that starts at sectionLine, or -1.
    Private Function FindKey(ByVal lines As List(Of String), ByVal sectionLine As Integer, ByVal key As String, ByRef sectionEnd As Integer) As Integer
        Dim found As Integer = -1
        sectionEnd = sectionLine + 1
        While sectionEnd < lines.Count AndAlso Not lines(sectionEnd).Trim().StartsWith("[")
            Dim equal As Integer = lines(sectionEnd).IndexOf("="c)
            If found = -1 AndAlso equal > 0 AndAlso String.Equals(lines(sectionEnd).Substring(0, equal).Trim(), key.Trim(), StringComparison.OrdinalIgnoreCase) Then found = sectionEnd
            sectionEnd += 1
        End While
        Return found
    End Function

    Friend Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Long
        Dim lines As New List(Of String)
        If IO.File.Exists(lpFileName) Then lines.AddRange(IO.File.ReadAllLines(lpFileName))
        Dim sectionLine As Integer = FindSection(lines, lpApplicationName)
        Dim sectionEnd As Integer
        If lpKeyName Is Nothing Then
            ' No key: the whole section goes.
            If sectionLine >= 0 Then
                FindKey(lines, sectionLine, "", sectionEnd)
                lines.RemoveRange(sectionLine, sectionEnd - sectionLine)
            End If
        Else
            If sectionLine < 0 Then
                If lpString Is Nothing Then Return 1
                lines.Add("[" & lpApplicationName & "]")
                sectionLine = lines.Count - 1
            End If
            Dim keyLine As Integer = FindKey(lines, sectionLine, lpKeyName, sectionEnd)
            If lpString Is Nothing Then
                If keyLine >= 0 Then lines.RemoveAt(keyLine)
            ElseIf keyLine >= 0 Then
                lines(keyLine) = lpKeyName & "=" & lpString
            Else
                lines.Insert(sectionEnd, lpKeyName & "=" & lpString)
            End If
        End If
        ' Only a missing folder gives 0 here. Other write failures, such as denied access, throw,
        ' whereas the Windows call returns 0 for any failure.
        Try
            IO.File.WriteAllLines(lpFileName, lines.ToArray())
        Catch ex As IO.DirectoryNotFoundException
            Return 0
        End Try
        Return 1
    End Function

    Friend Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
        Dim value As String = If(lpDefault, "")
        If IO.File.Exists(lpFileName) Then
            Dim lines As New List(Of String)(IO.File.ReadAllLines(lpFileName))
            Dim sectionLine As Integer = FindSection(lines, lpApplicationName)
            Dim sectionEnd As Integer
            If sectionLine >= 0 Then
                ' A Nothing lpKeyName throws here when FindKey trims it, whereas Windows returns
                ' every key name of the section.
                Dim keyLine As Integer = FindKey(lines, sectionLine, lpKeyName, sectionEnd)
                If keyLine >= 0 Then value = lines(keyLine).Substring(lines(keyLine).IndexOf("="c) + 1).Trim()
            End If
        End If
        If value.Length > nSize - 1 Then value = value.Substring(0, nSize - 1)
        lpReturnedString.Length = 0
        lpReturnedString.Append(value)
        Return value.Length
    End Function

End Module
