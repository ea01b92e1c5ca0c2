' Turns this class into a host-application add-in that adds a one-button toolbar when it connects.
' OnConnect first checks a license bit read from a native library, then checks the active driver
' protocol name, and returns False if either check fails, before any toolbar is touched. The
' button field is declared WithEvents, so its Click event runs button_Click, which opens the main
' form and passes it the shared application reference. OnDisconnect reads PWI and the toolbar, so
' it relies on OnConnect having succeeded first.
Imports SylaDor
Imports System.Runtime.InteropServices
Imports CMMDRIVER3Lib
Imports System.Windows.Forms

Public Class PIConnector
    Implements PSAddinManager.IPowerSolutionAddIn
    Public CMMD3 As CMMDRIVER3Lib.ICMMDriver
    Private bDongleOK As Boolean = True

#Region " Declarations & Constants "

    Public PWI As SylaDor.Application
    Dim m_cookie As Integer
    Private WithEvents button As PWICOMMANDBARSLib.CommandBarButton = Nothing

    ''' <summary>
    ''' Bit mask tested against the value from RDS_GetSIDBits; for example, bits &amp;H41 And
    ''' &amp;H40 gives &amp;H40 and passes, while &amp;H01 And &amp;H40 gives 0 and fails.
    ''' </summary>
    Private PARTLOK_LICENSE_BIT As Integer = &H40
    Public Declare Function RDS_GetSIDBits Lib "WinRDS" () As Integer

#End Region

    Public Function OnConnect(ByVal pAddInManager As PSAddinManager.AddInManager, ByVal bFirstTime As Boolean, ByVal cookie As Integer) As Boolean Implements PSAddinManager.IPowerSolutionAddIn.OnConnect
        '
        '   Check for Dongle First
        '
        Dim bitsFound As Integer
        Try
            bitsFound = RDS_GetSIDBits()
            If (bitsFound And PARTLOK_LICENSE_BIT) <> PARTLOK_LICENSE_BIT Then
                MsgBox("No Bar Code Add-In Dongle Found" & vbNewLine & "Closing", vbExclamation, "OnConnect")
                Return False
            End If
        Catch ex As Exception
            MsgBox("Unable to get Dongle Status" & vbNewLine & vbNewLine & "Closing", vbExclamation, "OnConnect")
            bDongleOK = False
            Return False
        End Try
        '
        '   Now Set up the add-in if needed
        '
        PWI = DirectCast(pAddInManager.Application, SylaDor.Application)
        CMMD3 = DirectCast(PWI.CMMDriver, CMMDRIVER3Lib.ICMMDriver)
        Dim sProtocolName As String            ' get the protocol mode
        sProtocolName = CMMD3.ActiveProtocolManager.ProtocolName

        ' Accepts only protocol names that contain "RDS" and do not contain "GDS", ignoring case;
        ' Or does not short-circuit, so both InStr calls always run.
        If InStr(sProtocolName, "RDS", CompareMethod.Text) <= 0 Or InStr(sProtocolName, "GDS", CompareMethod.Text) > 0 Then
            MsgBox("THIS ADD-IN IS FOR USE WITH CimCore, Hexagon and Romer PRODUCTS ONLY!", MsgBoxStyle.Exclamation, "Unauthorized!")
            ' Clears the references so a rejected add-in keeps no hold on the host objects.
            PWI = Nothing
            CMMD3 = Nothing
            Return False
        End If

        m_cookie = cookie
        Dim objBar As PWICOMMANDBARSLib.CommandBar

        'setup the toolbar
        objBar = PWI.CommandBars.Item("Bar Code Add-In")
        ' Reuses a toolbar left from an earlier session, and creates one only if none is found.
        If objBar Is Nothing Then
            objBar = PWI.CommandBars.Add("Bar Code Add-In")
        End If

        If (objBar.Controls.Count <> 0) Then
            ' Deletes from the last index down to 1, so removing an item does not shift the
            ' indices still to be visited.
            For cntr As Integer = objBar.Controls.Count To 1 Step -1
                objBar.Controls.Item(cntr).Delete()
            Next
        End If

        ' Assigning to the WithEvents field is what connects button_Click to this new button.
        button = objBar.Controls.Add(PWICOMMANDBARSLib.PWICommandControlType.pwictrlBUTTON)
        button.Tag = "Bar Code Add-In"
        button.Caption = "Bar Code Add-In"
        button.TooltipText = "Runs Bar Code Add-In"
        button.DescriptionText = "Runs Bar Code Add-In"
        button.Style = PWICOMMANDBARSLib.PWICommandBarButtonStyle.pwiButtonCaption
        button.Visible = True

        Return True            'all done
    End Function

    Public Sub OnDisconnect(ByVal bLastTime As Boolean) Implements PSAddinManager.IPowerSolutionAddIn.OnDisconnect
        Dim objBar As PWICOMMANDBARSLib.CommandBar
        objBar = PWI.CommandBars.Item("Bar Code Add-In")

        If (objBar.Controls.Count <> 0) Then
            For cntr As Integer = objBar.Controls.Count To 1 Step -1
                ' Each delete is guarded, so one failure does not stop the remaining deletes or
                ' the removal of the bar itself.
                Try
                    objBar.Controls.Item(cntr).Delete()
                Catch
                End Try
            Next
        End If

        Try
            objBar.Delete()
        Catch
        End Try
    End Sub

    Public Sub OnResetUserInterface() Implements PSAddinManager.IPowerSolutionAddIn.OnResetUserInterface
        'do nothing.
    End Sub

    Private Sub button_Click(ByVal ctrl As PWICOMMANDBARSLib.CommandBarButton, ByRef bCanceled As Boolean) Handles button.Click

        Dim frmD As New frmMain
        frmD.mPWI = PWI
        ' ShowDialog blocks until the form closes.
        frmD.ShowDialog()

    End Sub

End Class
