''' <summary>
''' Formats numbers and text into fixed-width or delimited strings. Text is padded on the right with
''' spaces, never truncated. Numbers are parsed with dblConvert, so blank input becomes 0 and
''' unparsable input throws.
''' </summary>
Friend Class clsTextFun

    Public Shared Function FormatTxt(ByVal Texte As String, ByVal NbChr As Short, Optional ByVal ReplacePoint As Boolean = True) As String
        Dim str As String = ""
        ' Pads only while the length is below NbChr, so "ab" with NbChr 5 gives "ab   ", and
        ' longer text comes back unchanged.
        For i As Int16 = Texte.Length To NbChr - 1
            str = str & " "
        Next
        str = Texte & str
        If (ReplacePoint) Then
            ' Runs over the whole padded string, so every period in the text becomes a comma.
            str = str.Replace(".", ",")
        End If
        Return str
    End Function

    Public Shared Function FormatNum(ByVal Texte As String, ByVal NbChr As Short, Optional ByVal Separateur As String = ".", Optional ByVal NB_Decimal As Integer = 2) As String
        If (Texte.Trim() = "") Then
            Texte = "0"
        End If
        ' NB_Decimal sets FormatNumber's number of decimal places here.
        Texte = FormatNumber(dblConvert(Texte), NB_Decimal)
        Dim str As String = ""
        If (NbChr <> 0) Then
            For i As Int16 = Texte.Length To NbChr - 1
                str = str & " "
            Next
        End If
        str = Texte & str
        Return str
    End Function

    Public Shared Function dblConvert(ByVal s As String) As Double
        ' CType uses VB's culture-aware string-to-Double conversion and raises
        ' InvalidCastException on text it cannot parse.
        Return CType(s, Double)
    End Function

    Public Shared Function FormatNumAscii(ByVal Texte As String, ByVal AsciiCode As Integer, Optional ByVal Separateur As String = ".", Optional ByVal NB_Decimal As Integer = 2) As String
        If (Texte.Trim() = "") Then
            Texte = "0"
        End If
        ' Only 3 gives three decimals; every other NB_Decimal falls back to two, so 2.5 becomes
        ' "2.50".
        If (NB_Decimal = 2) Then
            Texte = Format(dblConvert(Texte), "0.00")
        ElseIf (NB_Decimal = 3) Then
            Texte = Format(dblConvert(Texte), "0.000")
        Else
            Texte = Format(dblConvert(Texte), "0.00")
        End If
        Dim str As String = ""
        If (AsciiCode <> 0) Then
            str = Texte & Chr(AsciiCode)
        Else
            str = Texte
        End If
        ' Both "." and "," are mapped to Separateur, so the output does not depend on the locale's
        ' decimal mark; a terminator Chr(44) or Chr(46) is replaced too.
        str = str.Replace(".", Separateur)
        str = str.Replace(",", Separateur)
        Return str
    End Function

End Class
