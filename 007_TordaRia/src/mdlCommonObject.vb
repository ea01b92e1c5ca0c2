Module mdlCommonObject
    'description of the parrent assembly
    Friend oParrentAssemblyInfo As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo

    Friend oJALRENORLicenses As New LicenseManagement.JALRENORLicenses
    ''' <summary>
    ''' Path: application folder\Lang\&lt;current language&gt;\TordaRia.po.
    ''' </summary>
    Friend oLang As New LanguageManager(My.Application.Info.DirectoryPath & "\Lang\" & LanguageManager.GetCurrentLanguage & "\TordaRia.po")
End Module
