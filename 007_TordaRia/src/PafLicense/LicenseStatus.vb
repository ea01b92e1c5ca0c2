' Immutable record of one license check: the license string, a Valid, Ending or Invalid status, a
' day count and a message. The constructor sets all four once, and the properties only read them.
Namespace PafLicense
Public Class LicenseStatus
    Private strLicenseString As String
    Private enmStatus As E_Status
    Private intDaysRemaining As Integer
    Private strMessage As String
    Public Enum E_Status
        Valid
        Ending
        Invalid
    End Enum
    Public Sub New(ByVal strLicenseString As String, ByVal enmStatus As E_Status, ByVal intDaysRemaining As Integer, ByVal strMessage As String)
        Me.strLicenseString = strLicenseString
        Me.enmStatus = enmStatus
        Me.intDaysRemaining = intDaysRemaining
        Me.strMessage = strMessage
    End Sub
    Public ReadOnly Property LicenseString As String
        Get
            Return strLicenseString
        End Get
    End Property
    ''' <summary>
    ''' Keeps the text before the first "-" and after the last "-", joined by "--", so
    ''' "ABC-4.06-XYZ" becomes "ABC--XYZ". A string without "-", or Nothing, throws inside the Try
    ''' and yields "". Licensing compares these short forms to spot duplicates.
    ''' </summary>
    Public ReadOnly Property ShortLicenseString As String
        Get
            Try
                Dim strPrefixClearword As String = strLicenseString.Substring(0, strLicenseString.IndexOf("-"))
                Dim strSuffixVerification As String = strLicenseString.Substring(strLicenseString.LastIndexOf("-") + 1)
                Return strPrefixClearword & "--" & strSuffixVerification
            Catch
                Return ""
            End Try
        End Get
    End Property
    Public ReadOnly Property Status As E_Status
        Get
            Return enmStatus
        End Get
    End Property
    Public ReadOnly Property DaysRemaining As Integer
        Get
            Return intDaysRemaining
        End Get
    End Property
    Public ReadOnly Property Message As String
        Get
            Return strMessage
        End Get
    End Property
End Class
End Namespace
