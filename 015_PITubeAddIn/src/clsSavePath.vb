''' <summary>
''' The SV Switch paths: the Supravision file read from the registry or chosen by the user, and the
''' part name taken from its $pnum line.
''' </summary>
Public Class clsSavePath
    Public strPartPath As String
    Public strMasterPartName As String
End Class
