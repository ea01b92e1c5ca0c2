Public Class ApplicationTools

#Region "Declarations"

    Public Enum enumAppStatus
        Development = 0
        Alpha = 1
        Beta = 2
        Release = 3
    End Enum
    Private eAppStatus As enumAppStatus = enumAppStatus.Release

#End Region

#Region "Properties"

    ''' <summary>
    ''' Used to read the license options
    ''' </summary>
    Public ReadOnly Property Licenses() As LicenseManagement.JALRENORLicenses
        Get
            Return oJALRENORLicenses
        End Get
    End Property

#End Region

#Region "Subroutines"

    ''' <summary>
    ''' Class constructor
    ''' </summary>
    ''' <param name="ParrentAssemblyInfo">The assembly information of the parrent application</param>
    ''' <param name="ApplicationStatus">Define if it a release (full options) or demonstration version (Reduced options)</param>
    Public Sub New(ByVal ParrentAssemblyInfo As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo, Optional ByVal ApplicationStatus As enumAppStatus = enumAppStatus.Release)
        If Not ParrentAssemblyInfo Is Nothing Then
            oParrentAssemblyInfo = ParrentAssemblyInfo
            Me.eAppStatus = ApplicationStatus
            LoadLicensesFile()
        Else
            Throw New Exception("The ParrentAssemblyInfo has to be defined!")
        End If
    End Sub

    ''' <summary>
    ''' Used to display the standard JALRENOR splash screen
    ''' </summary>
    ''' <param name="DisplayedTime">The time in millisecond during which the splash screen is shown</param>
    ''' <param name="ExitWithFadeEffect">Define if the splash screen disappear with a fade effect</param>
    ''' <param name="Modal">Define if the splash screen stop the application execution while shown</param>
    Public Sub DisplaySplashScreen(Optional ByVal Owner As Form = Nothing _
                                   , Optional ByVal DisplayedTime As Integer = 3000 _
                                   , Optional ByVal ExitWithFadeEffect As Boolean = False _
                                   , Optional ByVal Modal As Boolean = False)
        Dim oSplashForm As frmSplash
        oSplashForm = New frmSplash
        oSplashForm.iLastTime = DisplayedTime
        oSplashForm.bExitWithFadeEffect = ExitWithFadeEffect
        oSplashForm.eAppStatus = Me.eAppStatus
        If Modal = True Then
            oSplashForm.ShowDialog(Owner)
        Else
            oSplashForm.Show(Owner)
            oSplashForm.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Used to display the standard JALRENOR about form
    ''' </summary>
    Public Sub DisplayAboutScreen(Optional ByVal Owner As Form = Nothing)
        Dim oAboutForm As frmAbout
        oAboutForm = New frmAbout
        oAboutForm.eAppStatus = Me.eAppStatus
        If Owner IsNot Nothing Then
            oAboutForm.Show(Owner)
        Else
            oAboutForm.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Subroutine in charge to load the license file
    ''' </summary>
    Private Sub LoadLicensesFile()
        Dim sLicFile As String = ""
        ' Check if there is a License File
        ' Common license file
        If System.IO.File.Exists("C:\dcam\config\pass\License.jalrenor") = True Then
            sLicFile = "C:\dcam\config\pass\License.jalrenor"
        ElseIf System.IO.File.Exists("C:\dcam\config\pass\jalrenor.lic") = True Then
            sLicFile = "C:\dcam\config\pass\jalrenor.lic"
            ' Common license file
        ElseIf System.IO.File.Exists("C:\Program Files\Fichiers communs\Veltelio\License.jalrenor") = True Then
            sLicFile = "C:\Program Files\Fichiers communs\Veltelio\License.jalrenor"
        ElseIf System.IO.File.Exists("C:\Program Files\Fichiers communs\Veltelio\jalrenor.lic") = True Then
            sLicFile = "C:\Program Files\Fichiers communs\Veltelio\jalrenor.lic"
            'APPLICATION LIC FILE
        ElseIf System.IO.File.Exists(oParrentAssemblyInfo.DirectoryPath + "\pass\License.jalrenor") = True Then
            sLicFile = oParrentAssemblyInfo.DirectoryPath + "\pass\License.jalrenor"
        ElseIf System.IO.File.Exists(oParrentAssemblyInfo.DirectoryPath + "\pass\jalrenor.lic") = True Then
            sLicFile = oParrentAssemblyInfo.DirectoryPath + "\pass\jalrenor.lic"
        End If

        If sLicFile <> "" Then
            ' Load license file
            Try
                Dim oFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                Dim oFileStream As New System.IO.FileStream(sLicFile, IO.FileMode.Open)
                oJALRENORLicenses = CType(oFormatter.Deserialize(oFileStream), LicenseManagement.JALRENORLicenses)
                oJALRENORLicenses.LicenseFilePath = sLicFile
                oFileStream.Close()
            Catch ex As Exception
                Throw (New Exception("The license file '" + sLicFile + "' is corrupted!"))
            End Try
        End If
    End Sub
#End Region


End Class
