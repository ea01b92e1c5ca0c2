Namespace LicenseManagement
''' <summary>
''' Keeps the set of licenses together with the time of the last successful check, and persists the
''' whole object with binary serialization. The Serializable attribute is what lets
''' UpdateLicenseFile write this instance, including its private fields, to disk.
''' </summary>
<Serializable()> _
Public Class JALRENORLicenses

    ''' <summary>
    ''' Set to the current time each time the file is rewritten. IsOptionAvailable treats a saved
    ''' value later than the present clock as a corrupted file.
    ''' </summary>
    Private oLastUsedDate As Date
    Private sLicenseFilePath As String

#Region "Data"
    ''' <summary>
    ''' Keyed by "ProductName/ProductOption/MacAddress", for example "Prod/Full/00-11-22-33-44-55".
    ''' The field is public, so entries added directly skip the duplicate check in AddLicense.
    ''' </summary>
    Public Licenses As New Dictionary(Of String, JALRENORLicense)
#End Region

#Region "Properties"
    Public ReadOnly Property LastUsedDate() As Date
        Get
            Return oLastUsedDate
        End Get
    End Property

    Public Property LicenseFilePath() As String
        Get
            Return Me.sLicenseFilePath
        End Get
        Set(ByVal value As String)
            Me.sLicenseFilePath = value
        End Set
    End Property
#End Region

#Region "Functions"
    ''' <summary>
    ''' The key is built the same way for the lookup and for the insert. A second license with the
    ''' same product, option and MAC throws instead of replacing the first one.
    ''' </summary>
    Public Sub AddLicense(ByVal JALRENORLicense As JALRENORLicense)
        If Licenses.ContainsKey(JALRENORLicense.ProductName + "/" + JALRENORLicense.ProductOption + "/" + JALRENORLicense.MacAddress) = True Then
            Throw New Exception("The license '" + JALRENORLicense.ProductName + "/" + JALRENORLicense.ProductOption + "/" + JALRENORLicense.MacAddress + "' already exists!")
        End If
        Licenses.Add(JALRENORLicense.ProductName + "/" + JALRENORLicense.ProductOption + "/" + JALRENORLicense.MacAddress, JALRENORLicense)
    End Sub

    ''' <summary>
    ''' Queries WMI on the local machine for every network adapter configuration and returns True as
    ''' soon as one adapter's MAC matches the given string. Adapters that report no MAC give Nothing
    ''' and never match a non-empty value.
    ''' </summary>
    Public Function IsMacAddressOK(ByVal sMacAddress As String) As Boolean
        Dim bMacAddressOK As Boolean = False
        Dim oQuery As New System.Management.ObjectQuery("SELECT * FROM Win32_NetworkAdapterConfiguration")
        Dim oConnBenefits As New System.Management.ConnectionOptions()
        Dim oMgmtScope As New System.Management.ManagementScope("\\" + Environment.MachineName + "\root\cimv2", oConnBenefits)
        Dim oSearch As New System.Management.ManagementObjectSearcher(oMgmtScope, oQuery)
        Dim oAdapters As System.Management.ManagementObjectCollection = oSearch.Get()
        Dim sMacAddressFromAdapter As String
        For Each oAdapter As System.Management.ManagementObject In oAdapters
            sMacAddressFromAdapter = CType(oAdapter("MacAddress"), String)
            If sMacAddressFromAdapter IsNot Nothing Then
                ' WMI reports MACs with colons. After this replacement a stored address only
                ' matches if it is written with dashes, such as "00-11-22-33-44-55".
                sMacAddressFromAdapter = sMacAddressFromAdapter.Replace(":", "-")
            End If
            If sMacAddress = sMacAddressFromAdapter Then
                bMacAddressOK = True
                Exit For
            End If
        Next
        Return bMacAddressOK
    End Function
    ''' <summary>
    ''' With no licenses loaded, this returns False without checking the clock or touching the file.
    ''' </summary>
    Public Function IsOptionAvailable(ByVal OptionName As String) As Boolean
        Dim bLicenseFound As Boolean = False
        If Licenses.Count > 0 Then
            ' A last-used time in the future means the stored time is ahead of the system clock.
            ' That is rejected before any license is examined.
            If Me.oLastUsedDate > Date.Now Then
                Throw (New Exception("The license file '" + Me.sLicenseFilePath + "' is corrupted!"))
            End If

            For Each sKey As String In Licenses.Keys
                ' All of these must hold. The product name equals
                ' oParrentAssemblyInfo.ProductName, and the option is "Full" (which grants every
                ' option) or the requested one. The stored key must equal the regenerated key, the
                ' MAC must belong to this machine, and today must fall within StartDate..EndDate
                ' inclusive. The first match stops the search.
                If Licenses.Item(sKey).ProductName = oParrentAssemblyInfo.ProductName _
                        AndAlso (Licenses.Item(sKey).ProductOption = "Full" Or Licenses.Item(sKey).ProductOption = OptionName) _
                        AndAlso Licenses.Item(sKey).ProductKey = Licenses.Item(sKey).GetProductKey("VeltelioJALRENOR") _
                        AndAlso IsMacAddressOK(Licenses.Item(sKey).MacAddress) = True _
                        AndAlso Licenses.Item(sKey).StartDate <= Date.Now _
                        AndAlso Licenses.Item(sKey).EndDate >= Date.Now Then
                    bLicenseFound = True
                    Exit For
                End If
            Next
            ' This runs whether or not a license matched, so every check with at least one license
            ' advances the saved last-used time.
            UpdateLicenseFile()
        End If
        Return bLicenseFound
    End Function
    Public Sub UpdateLicenseFile()
        ' The time is set before serializing, so the written file carries the new timestamp.
        Me.oLastUsedDate = Date.Now
        Try
            Dim oFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            ' FileMode.Create overwrites any existing file at this path.
            Dim oFileStream As New System.IO.FileStream(Me.sLicenseFilePath, IO.FileMode.Create)
            oFormatter.Serialize(oFileStream, Me)
            oFileStream.Close()
        Catch ex As Exception
            ' Any failure while writing is reported with this single message, and the original
            ' exception is not passed on.
            Throw (New Exception("The license file '" + Me.sLicenseFilePath + "' is not avaible!"))
        End Try
    End Sub
#End Region

End Class
''' <summary>
''' Describes one license: the customer, product, option, MAC and validity dates, plus a key derived
''' from those values.
''' </summary>
<Serializable()> _
Public Class JALRENORLicense

#Region "Data"

    Private sCompanyName As String = String.Empty
    Private sProductName As String = String.Empty
    Private sProductOption As String = String.Empty
    Private sProductKey As String = String.Empty
    Private sMacAddress As String = String.Empty
    Private oStartDate As Date
    Private oEndDate As Date

#End Region

#Region "Properties"

    Public Property CompanyName() As String
        Get
            Return sCompanyName
        End Get
        Set(ByVal value As String)
            sCompanyName = value
        End Set
    End Property

    Public Property ProductName() As String
        Get
            Return sProductName
        End Get
        Set(ByVal value As String)
            sProductName = value
        End Set
    End Property

    Public Property ProductOption() As String
        Get
            Return sProductOption
        End Get
        Set(ByVal value As String)
            sProductOption = value
        End Set
    End Property
    ''' <summary>
    ''' There is no setter. The key is only filled in by the first GetProductKey call made while it
    ''' is still empty.
    ''' </summary>
    Public ReadOnly Property ProductKey() As String
        Get
            Return sProductKey
        End Get
    End Property
    Public Property MacAddress() As String
        Get
            Return sMacAddress
        End Get
        Set(ByVal value As String)
            sMacAddress = value
        End Set
    End Property

    Public Property StartDate() As Date
        Get
            Return oStartDate
        End Get
        Set(ByVal value As Date)
            oStartDate = value
        End Set
    End Property

    Public Property EndDate() As Date
        Get
            Return oEndDate
        End Get
        Set(ByVal value As Date)
            oEndDate = value
        End Set
    End Property
#End Region

#Region "Functions"
    ''' <summary>
    ''' Each field is turned into a number. Their product is divided by the company, product, dates
    ''' and MAC factors in turn, and the first four characters of each quotient form one
    ''' dash-separated group. The option factor appears only in the full product, so each group is
    ''' the product of the other four factors, up to floating-point rounding. A wrong password shows
    ''' a message box and returns an empty string.
    ''' </summary>
    Public Function GetProductKey(ByVal Password As String) As String
        Dim sReturnedProductKey As String = ""
        If Password = "VeltelioJALRENOR" Then
            Dim dComaniesValue, dProductValue, dDatesValue As Double
            Dim dMacAddressValue As Double
            Dim dOptionValue As Double

            dComaniesValue = EncrypteCompanyName(Me.sCompanyName)
            dProductValue = EncrypteProductName(Me.sProductName)
            dOptionValue = EncrypteOptionName(Me.sProductOption)
            dDatesValue = EncrypteDates(Me.oStartDate, Me.oEndDate)
            dMacAddressValue = EncrypteMacAddress(Me.sMacAddress)

            Dim dKeyValue As Double = dComaniesValue * dProductValue * dOptionValue * dDatesValue * dMacAddressValue

            ' Format with "0000" pads short values to four digits, so 12 becomes "0012". Longer
            ' values are cut to their leading digits, so 123456789 gives "1234".
            Dim sPart1 As String = Format(dKeyValue / dComaniesValue, "0000")
            Dim sPart2 As String = Format(dKeyValue / dProductValue, "0000")
            Dim sPart3 As String = Format(dKeyValue / dDatesValue, "0000")
            Dim sPart4 As String = Format(dKeyValue / dMacAddressValue, "0000")
            sReturnedProductKey = sPart1.Substring(0, 4) + "-" + sPart2.Substring(0, 4) + "-" + sPart3.Substring(0, 4) + "-" + sPart4.Substring(0, 4)
            ' Once a key is stored, later changes to the fields leave it unchanged.
            ' IsOptionAvailable's comparison then fails for that license.
            If sProductKey = String.Empty Then
                sProductKey = sReturnedProductKey
            End If
        Else
            MessageBox.Show("Wrong password!", "User error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If
        Return sReturnedProductKey
    End Function

    ''' <summary>
    ''' Multiplies the UTF-16 codes of all characters, so "AB" gives 65 × 66 = 4290. An empty name
    ''' gives 1.
    ''' </summary>
    Private Function EncrypteCompanyName(ByVal sCompanyName As String) As Double
        Dim dValue As Double = 1

        Dim sChar As String

        For i As Integer = 0 To sCompanyName.Length - 1
            sChar = sCompanyName.Substring(i, 1)
            dValue *= AscW(sChar)
        Next

        Return dValue
    End Function

    ''' <summary>
    ''' Multiplies the two dates as file times, which count 100-nanosecond ticks since 1601 UTC.
    ''' ToFileTimeUtc throws for dates earlier than that, including an unset Date.
    ''' </summary>
    Private Function EncrypteDates(ByVal oStartDate As Date, ByVal oEndDate As Date) As Double
        Dim dValue As Double = oStartDate.ToFileTimeUtc

        dValue *= oEndDate.ToFileTimeUtc

        Return dValue
    End Function

    Private Function EncrypteMacAddress(ByVal sMacAddress As String) As Double
        Dim dValue As Double = 1

        ' Separators are removed first, so "0A:1B" and "0A-1B" produce the same value.
        sMacAddress = sMacAddress.Replace(":", "").Replace("-", "")
        Dim sChar As String

        For i As Integer = 0 To sMacAddress.Length - 1
            sChar = sMacAddress.Substring(i, 1)
            dValue *= AscW(sChar)
        Next

        Return dValue
    End Function

    ''' <summary>
    ''' Uses the same character-code product as the other name encoders. For example, "A" gives 65.
    ''' </summary>
    Private Function EncrypteOptionName(ByVal sOptionName As String) As Double
        Dim dValue As Double = 1

        Dim sChar As String

        For i As Integer = 0 To sOptionName.Length - 1
            sChar = sOptionName.Substring(i, 1)
            dValue *= AscW(sChar)
        Next

        Return dValue
    End Function

    Private Function EncrypteProductName(ByVal sProductName As String) As Double
        Dim dValue As Double = 1

        Dim sChar As String

        For i As Integer = 0 To sProductName.Length - 1
            sChar = sProductName.Substring(i, 1)
            dValue *= AscW(sChar)
        Next

        Return dValue
    End Function
#End Region

End Class
End Namespace
