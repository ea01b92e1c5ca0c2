Public Class IniFilesManagement
    Private Const MAX_ENTRY As Integer = 32768
    Public sIniFile As String

    
#Region "Properties"

    Public Property IniFile() As String
        Get
            Return sIniFile
        End Get
        Set(ByVal Value As String)
            sIniFile = Value
        End Set
    End Property

#End Region

#Region "Subroutines"

    Public Sub New(ByVal IniFilePath As String)
        sIniFile = IniFilePath
    End Sub
    ''' <summary>
    ''' Function to read a value in an ini file using the API call (fastest way!)
    ''' </summary>
    Public Function ReadINI(ByVal Header As String, ByVal Variable As String) As String
        Dim sDefaultValue As String = ""
        Try
            Dim encountered As Integer = 0
            Dim sb As New System.Text.StringBuilder(MAX_ENTRY)
            encountered = GetPrivateProfileString(Header, Variable, sDefaultValue, sb, MAX_ENTRY, sIniFile)
            Return sb.ToString
        Catch ex As Exception
            Return sDefaultValue
        End Try
    End Function
    ''' <summary>
    ''' Function to write a value in an ini file using the API call (fastest way!)
    ''' </summary>
    Public Sub WriteINI(ByVal Header As String, ByVal Variable As String, ByVal Value As String)
        WritePrivateProfileString(Header, Variable, Value, sIniFile)
    End Sub
    ''' <summary>
    ''' Function to delete a entry/value in an ini file using the API call (fastest way!)
    ''' </summary>
    Public Sub DeleteINI(ByVal Header As String, Optional ByVal Variable As String = Nothing)
        Dim Value As String = Nothing
        WritePrivateProfileString(Header, Variable, Value, sIniFile)
    End Sub

#End Region


End Class
