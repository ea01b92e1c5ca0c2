#Region " frmAbout "

#Region " Option "

Option Explicit On 
Option Strict On

#End Region

#Region " Imports "

Imports System.Drawing
Imports System.IO

#End Region

#Region " frmAbout "

''' <summary>
''' information screen
''' </summary>
''' <remarks></remarks>
Friend NotInheritable Class frmAbout

#Region " Properties & fields "

    ''' <summary>
    ''' Set this before the form loads. It is read only in Load.
    ''' </summary>
    Friend eAppStatus As ApplicationTools.enumAppStatus

#End Region

#Region " Constructor "

#End Region

#Region " Methods "

#End Region

#Region " Component Events "

    ''' <summary>
    ''' Load the about form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Set the title of the form.
        Dim sApplicationTitle As String = String.Empty

        'Change the default title if managed in assemblyinfo of the executable
        If oParrentAssemblyInfo.Title <> "" Then
            sApplicationTitle = oParrentAssemblyInfo.Title
        Else
            ' Without an assembly title, the assembly file name without extension is used.
            sApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(oParrentAssemblyInfo.AssemblyName)
        End If

        'Set titles
        Me.Text = String.Format(oLang.GetString("TEXT", "About"), sApplicationTitle)
        lblProductName.Text = sApplicationTitle

        'Set version and application status
        lblVersion.Text = String.Format("Version {0}", oParrentAssemblyInfo.Version) & " - " & eAppStatus.ToString

        'Set application color depending on its status
        Dim oFC As Color = lblVersion.ForeColor
        ' Any other status keeps the designer's label color.
        Select Case eAppStatus
            Case ApplicationTools.enumAppStatus.Development : oFC = Color.BlueViolet
            Case ApplicationTools.enumAppStatus.Alpha : oFC = Color.Red
            Case ApplicationTools.enumAppStatus.Beta : oFC = Color.DarkOrange
        End Select
        lblVersion.ForeColor = oFC

        'Set text from the assembly
        lblCopyright.Text = oParrentAssemblyInfo.Copyright()
        lblCompanyName.Text = oParrentAssemblyInfo.CompanyName

        lblRightsReserved.Text = oLang.GetString("TEXT", "lblRightsReserved")
        ' Translations mark line breaks with "<enter>", which becomes a line feed.
        lblDisclaimer.Text = oLang.GetString("TEXT", "lblDisclaimer").Replace("<enter>", (Convert.ToChar(10)).ToString())

        'Extract the license information
        GetLicenseInfo()

    End Sub

    ''' <summary>
    ''' Fill rtbLicInfo with JALRENOR licensing informations
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetLicenseInfo()

        ' This is cleared first because the loop appends with &=.
        Me.rtbLicInfo.Text = String.Empty

        Dim sLicenseKeys As String

        'Check if license is available
        If oJALRENORLicenses IsNot Nothing AndAlso Not oJALRENORLicenses.Licenses.Count = 0 Then

            ' Keys match if they contain the product name anywhere. If none match, the box
            ' stays empty rather than showing the not-available text.
            For Each sLicenseKeys In oJALRENORLicenses.Licenses.Keys

                'For some reasons, we must avoid to run multiple check that could trigger a demo key deny
                If sLicenseKeys.Contains(oParrentAssemblyInfo.ProductName) Then

                    'Write the licensed option and buyer
                    rtbLicInfo.Text &= "Licensed " & oJALRENORLicenses.Licenses(sLicenseKeys).ProductOption _
                        & " to " & oJALRENORLicenses.Licenses(sLicenseKeys).CompanyName _
                        & " / " & oJALRENORLicenses.Licenses(sLicenseKeys).MacAddress _
                        & " / "

                    'Add date output
                    Dim oSpan As TimeSpan = oJALRENORLicenses.Licenses(sLicenseKeys).EndDate - Date.Now
                    ' An EndDate 2.6 days ahead shows "3 day(s) last". An expired license
                    ' shows a negative count.
                    rtbLicInfo.Text &= Math.Round(oSpan.TotalDays, 0).ToString & " day(s) last" & vbLf

                End If

            Next

        Else
            ' This is shown only when the license collection is missing or empty.
            Me.rtbLicInfo.Text = oLang.GetString("TEXT", "LicInfoNotAvailable.Text")
        End If


    End Sub

    ''' <summary>
    ''' Click on the JALRENOR mail adress
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lblMail_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblMail.LinkClicked
        System.Diagnostics.Process.Start("mailto:info@vendor.example?subject=Demande d'information / " & oParrentAssemblyInfo.ProductName)
    End Sub
    Private Sub lblWeb_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblWeb.LinkClicked
        System.Diagnostics.Process.Start("www.vendor.example")
    End Sub

    ''' <summary>
    '''  Used to block some keyboards action
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rtbLicInfo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtbLicInfo.KeyDown
        ' Every key is swallowed, so typing cannot change the license text.
        e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' Returns to the parrent form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Disposing closes the form for good, so each display needs a new frmAbout.
        Me.Dispose()
    End Sub

#End Region

End Class

#End Region

#End Region
