' Adds a toolbar of tube and measurement tools to the host application and opens each tool when
' its button is clicked. OnConnect first checks the driver's active protocol name and stops early
' if it does not match. It then registers five named commands and rebuilds the "TubeAddin" toolbar
' with one button per tool. The host can start a tool either through the button's Click handler or
' through the public Sub of the same name, which calls that handler. OnDisconnect removes the
' buttons and the toolbar. The application reference from OnConnect is shared by every tool.
Imports PWICOMMANDBARSLib
Imports SylaDor
Imports System.Windows.Forms

Public Class PIConnector
    Implements PSAddinManager.IPowerSolutionAddIn

    ''' <summary>
    ''' Driver taken from the application in OnConnect; it is used only to read the active protocol
    ''' name.
    ''' </summary>
    Private cd3 As CMMDRIVER3Lib.CMMDriver
    ''' <summary>
    ''' Command IDs returned by AddCommand are kept here, one per registered tool.
    ''' </summary>
    Private SquareTubeID As Integer
    Private SVSwitchID As Integer
    Private RoundTubeID As Integer
    Private TubeRouteID As Integer
    Private FeatGenID As Integer
    Private m_objToolBar As PWICOMMANDBARSLib.CommandBar
    ''' <summary>
    ''' Application handle from OnConnect; the tool forms and OnDisconnect rely on it, and it is
    ''' Nothing after a failed connect or after disconnect.
    ''' </summary>
    Public mApplication As SylaDor.Application

    Private m_cookie As Integer     'cookie to be returned from PWI when connect is called

    ''' <summary>
    ''' Returns True only when all setup finishes; every early Exit Function leaves the default
    ''' False.
    ''' </summary>
    Function OnConnect(ByVal pAddInManager As PSAddinManager.AddInManager, ByVal bFirstTime As Boolean, ByVal cookie As Integer) As Boolean Implements PSAddinManager.IPowerSolutionAddIn.OnConnect
        mApplication = pAddInManager.Application
        m_cookie = cookie

        cd3 = mApplication.CMMDriver
        Dim strProto As String = ""
        Try
            ' Any exception while reading the protocol name goes to the Catch below and aborts the
            ' connect.
            strProto = cd3.ActiveProtocolManager.ProtocolName
            ' InStr returns 0 when the substring is absent, so the add-in stops unless the
            ' protocol name contains "RDS" or "GDS", ignoring case.
            If InStr(strProto, "RDS", CompareMethod.Text) <= 0 AndAlso InStr(strProto, "GDS", CompareMethod.Text) <= 0 Then
                MsgBox("THIS ADD-IN IS FOR USE WITH Northwind, Contoso and Fabrikam PRODUCTS ONLY!", MsgBoxStyle.Exclamation, "Unauthorized!")
                mApplication = Nothing
                cd3 = Nothing
                Exit Function
            End If

        Catch Ex As Exception
            MessageBox.Show(Ex.Message)
            Err.Clear()
            mApplication = Nothing
            cd3 = Nothing
            Exit Function
        End Try

        ' The second argument is the Sub name the host calls back, so it must match a public Sub
        ' in this class.
        SVSwitchID = pAddInManager.AddCommand("SV Switch Utility" & vbCrLf & "SV Switch Utility", "SVSwitch", 0, m_cookie)
        RoundTubeID = pAddInManager.AddCommand("Round Tube Tool" + vbCrLf + "Round Tube Tool", "RoundTube", 1, m_cookie)
        SquareTubeID = pAddInManager.AddCommand("Square Tube Tool" & vbCrLf & "Square Tube Tool", "SquareTube", 2, m_cookie)
        TubeRouteID = pAddInManager.AddCommand("Tube Routing Tool" & vbCrLf & "Tube Routing Tool", "TubeRoute", 3, m_cookie)
        FeatGenID = pAddInManager.AddCommand("Feature Generator" & vbCrLf & "Feature Generatorl", "FeatGen", 4, m_cookie)

        ' Reuses an existing toolbar of the same name, so reconnecting does not add a second bar.
        m_objToolBar = mApplication.CommandBars("TubeAddin")
        If m_objToolBar Is Nothing Then
            m_objToolBar = mApplication.CommandBars.Add("TubeAddin", 0, 0)
            m_objToolBar.Position = PWICOMMANDBARSLib.PWICommandBarPosition.pwiBarTop
        End If

        ' Clears buttons left over from an earlier session before new ones are added, so they are
        ' not doubled.
        If m_objToolBar.Controls.Count <> 0 Then
            ' Deletes from the last index down, so removing an item never shifts the index of one
            ' still to be visited.
            For i As Integer = m_objToolBar.Controls.Count To 1 Step -1
                m_objToolBar.Controls.Item(i).Delete()
            Next
        End If

        ' Assigning the WithEvents field is what connects this button to its Handles
        ' control0.Click method.
        control0 = m_objToolBar.Controls.Add(PWICOMMANDBARSLib.PWICommandControlType.pwictrlBUTTON)
        control0.Caption = "SVSwitch"
        control0.Style = PWICOMMANDBARSLib.PWICommandBarButtonStyle.pwiButtonCaption
        control0.Tag = "SV Switch Utility" + vbCrLf + "SV Switch Utility"
        control0.TooltipText = "SV Switch Utility" + vbCrLf + "SV Switch Utility"
        control0.DescriptionText = "SV Switch Utility" + vbCrLf + "SV Switch Utility"
        control0.Visible = True


        control1 = m_objToolBar.Controls.Add(PWICOMMANDBARSLib.PWICommandControlType.pwictrlBUTTON)
        If control1 Is Nothing Then
            MsgBox("Failed Add button", MsgBoxStyle.Critical, "TubeAddIn")
        End If
        control1.Caption = "RoundTube"
        control1.Style = PWICOMMANDBARSLib.PWICommandBarButtonStyle.pwiButtonCaption
        control1.Tag = "Round Tube Tool" + vbCrLf + "Round Tube Tool"
        control1.TooltipText = "Round Tube Tool" + vbCrLf + "Round Tube Tool"
        control1.DescriptionText = "Round Tube Tool" + vbCrLf + "Round Tube Tool"
        control1.Visible = True

        control2 = m_objToolBar.Controls.Add(PWICOMMANDBARSLib.PWICommandControlType.pwictrlBUTTON)
        If control2 Is Nothing Then
            MsgBox("Failed Add button", MsgBoxStyle.Critical, "TubeAddIn")
        End If
        control2.Caption = "SquareTube"
        control2.Style = PWICOMMANDBARSLib.PWICommandBarButtonStyle.pwiButtonCaption
        control2.Tag = "Square Tube Tool" + vbCrLf + "Square Tube Tool"
        control2.TooltipText = "Square Tube Tool" + vbCrLf + "Square Tube Tool"
        control2.DescriptionText = "Square Tube Tool" + vbCrLf + "Square Tube Tool"
        control2.Visible = True

        control3 = m_objToolBar.Controls.Add(PWICOMMANDBARSLib.PWICommandControlType.pwictrlBUTTON)
        If control3 Is Nothing Then
            MsgBox("Failed Add button", MsgBoxStyle.Critical, "TubeAddIn")
        End If
        control3.Caption = "TubeRoute"
        control3.Style = PWICOMMANDBARSLib.PWICommandBarButtonStyle.pwiButtonCaption
        control3.Tag = "Tube Routing Tool" + vbCrLf + "Tube Routing Tool"
        control3.TooltipText = "Tube Routing Tool" + vbCrLf + "Tube Routing Tool"
        control3.DescriptionText = "Tube Routing Tool" + vbCrLf + "Tube Routing Tool"
        control3.Visible = True

        control4 = m_objToolBar.Controls.Add(PWICOMMANDBARSLib.PWICommandControlType.pwictrlBUTTON)
        If control4 Is Nothing Then
            MsgBox("Failed Add button", MsgBoxStyle.Critical, "TubeAddIn")
        End If
        control4.Caption = "FeatGen"
        control4.Style = PWICOMMANDBARSLib.PWICommandBarButtonStyle.pwiButtonCaption
        control4.Tag = "Feature Generator" + vbCrLf + "Feature Generatorl"
        control4.TooltipText = "Feature Generator" + vbCrLf + "Feature Generatorl"
        control4.DescriptionText = "Feature Generator" + vbCrLf + "Feature Generatorl"
        control4.Visible = True

        OnConnect = True

    End Function

    Sub OnDisconnect(ByVal bLastTime As Boolean) Implements PSAddinManager.IPowerSolutionAddIn.OnDisconnect
        Dim ToolBar As PWICOMMANDBARSLib.CommandBar
        ' The toolbar is found again by name, not through m_objToolBar.
        ToolBar = mApplication.CommandBars("TubeAddin")
        If ToolBar.Controls.Count <> 0 Then
            For i As Integer = ToolBar.Controls.Count To 1 Step -1
                ' Each delete has its own Try, so one failing control does not stop removal of the
                ' rest.
                Try
                    ToolBar.Controls.Item(i).Delete()
                Catch
                End Try
            Next i
        End If

        If ToolBar.Controls.Count <> 0 Then

            ToolBar.Controls.Item(0).Delete()

        End If

        Try
            ToolBar.Delete()
        Catch
        End Try
        ' Cleared last because the toolbar lookup above needs it.
        mApplication = Nothing
    End Sub

    Sub OnResetUserInterface() Implements PSAddinManager.IPowerSolutionAddIn.OnResetUserInterface

    End Sub

    ''' <summary>
    ''' Assigned in OnConnect; until then no Click can arrive.
    ''' </summary>
    Private WithEvents control0 As PWICOMMANDBARSLib.CommandBarButton
    ''' <summary>
    ''' Reads a part path from the registry, or asks the user for one. It scans that file for unit
    ''' and part-number lines, opens a new document in those units and loads an alignment from the
    ''' same file. It then connects to the device.
    ''' </summary>
    Sub SVSwitch()
        Dim NcFile As Object
        Dim strPart As String
        Dim strNCLine As String
        Dim oPath As New clsSavePath
        Dim strProgUnit As String
        ' Late-bound FileSystemObject; the members written with a leading dot below are called on
        ' it.
        With CreateObject("Scripting.FileSystemObject")
            Try
                'Read previous user path from Registry
                oPath.strPartPath = My.Computer.Registry.GetValue( _
        "HKEY_CURRENT_USER\SVSwitch\PathInfo", _
        "PartPath", Nothing)
            Catch ex As ArgumentNullException
            Finally
                'check for a path, if none prompts users to specify.
                If oPath.strPartPath Is Nothing Then
                    'Path does not exist so we create one for user and save it to registry
                    My.Computer.Registry.CurrentUser.CreateSubKey("SVSwitch")
                    ' Creating the subkeys first lets the SetValue below store PartPath under
                    ' them.
                    My.Computer.Registry.CurrentUser.CreateSubKey("SVSwitch\PathInfo")
                    MessageBox.Show("Please Locate the Supravision file 0.$$$", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Dim form As New frmAppSettings
                    form.ShowDialog()

                    ' The dialog is modal, so the text box is read only after the user closes it.
                    oPath.strPartPath = form.txtPartPath.Text

                    ' Saving the choice means later runs skip this prompt while the stored path
                    ' exists.
                    My.Computer.Registry.SetValue( _
                    "HKEY_CURRENT_USER\SVSwitch\PathInfo", _
                    "PartPath", oPath.strPartPath)
                End If
            End Try

            If .FileExists(oPath.strPartPath) Then
                NcFile = .GetFile(oPath.strPartPath)
                ' 1 opens the stream for reading and -2 uses the system default encoding.
                NcFile = NcFile.OpenAsTextStream(1, -2)
            Else
                ' A path that was stored but no longer exists is asked for again; the new choice
                ' is used for this run only and is not written back to the registry.
                MessageBox.Show("Please Locate the Supravision file 0.$$$", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Dim form2 As New frmAppSettings
                form2.ShowDialog()

                oPath.strPartPath = form2.txtPartPath.Text
                ' Quits when the user picks no existing file either.
                If Not .FileExists(oPath.strPartPath) Then
                    Exit Sub
                End If

                NcFile = .GetFile(oPath.strPartPath)
                NcFile = NcFile.OpenAsTextStream(1, -2)
            End If

            ' Stays empty unless a "$unit" line is found, which leads to inches below.
            strProgUnit = "" 'Sets progUnit to default.

            While Not NcFile.AtEndOfStream
                strNCLine = NcFile.ReadLine

                'determine unit used in program. INCH or MM
                If InStr(1, strNCLine, "$unit") <> 0 Then
                    ' Takes the character just after "$unit " (six characters); for example "$unit
                    ' MM" gives "M".
                    strProgUnit = Mid(strNCLine, 7, 1)
                End If

                If InStr(1, strNCLine, "$pnum") <> 0 Then
                    ' Drops the first six characters; for example "$pnum ABC-01" gives "ABC-01",
                    ' and the check below then trims it to "ABC".
                    oPath.strMasterPartName = Right(strNCLine, Len(strNCLine) - 6)
                    If Right(oPath.strMasterPartName, 3) = "-01" Then
                        oPath.strMasterPartName = Mid(oPath.strMasterPartName, 1, Len(oPath.strMasterPartName) - 3)
                    End If
                End If
            End While
            NcFile.Close()

            Dim dmePart As SylaDor.IPIDocument
            dmePart = mApplication.Documents.Add()
            ' Only "M" selects millimetres; any other letter or none gives inches.
            If strProgUnit = "M" Then
                dmePart.Units = PWIMATHBOXLib.PWI_Units.units_MILLIMETRES
            Else
                dmePart.Units = PWIMATHBOXLib.PWI_Units.units_INCHES
            End If

            Dim dmeCADFile As SylaDor.CADFile
            dmeCADFile = dmePart.CADFiles.Add()
            dmeCADFile.Filename = oPath.strPartPath
            Dim dmeSeqItem As SylaDor.ISequenceItem
            ' The alignment is loaded from the same file as the CAD file above.
            dmeSeqItem = dmePart.SequenceItems.AddAlignment(SylaDor.PWI_AlignmentType.pwi_alg_FromFile)
            CType(dmeSeqItem, SylaDor.AlignmentFromFile).LoadFromFile(dmePart.ActiveMeasure, oPath.strPartPath, False)
            Dim dmeMeasure As IPIMeasure
            dmeMeasure = dmePart.ActiveMeasure
            ' The state is read back after it is set, so a failed connection shows up as False.
            dmePart.ConnectedState = True

            If dmePart.ConnectedState Then
                ' The host command runs only once the device is connected.
                mApplication.ExecuteCommandID(35005)
            Else
                MessageBox.Show("Cannot connect to device")
            End If

        End With
    End Sub

    ''' <summary>
    ''' Fired by the SVSwitch button; it runs the same routine the host calls by name.
    ''' </summary>
    Private Sub control0_Click(ByVal ctrl As PWICOMMANDBARSLib.CommandBarButton, ByRef bCanceled As Boolean) Handles control0.Click
        SVSwitch()
    End Sub

    Private WithEvents control1 As PWICOMMANDBARSLib.CommandBarButton
    'RoundTube
    Private Sub control1_Click(ByVal ctrl As PWICOMMANDBARSLib.CommandBarButton, ByRef bCanceled As Boolean) Handles control1.Click
        ' The form gets the application before ShowDialog because the call is modal and blocks
        ' until the form closes.
        Dim form As New frmRound
        form.PWI1 = mApplication
        form.ShowDialog()
    End Sub


    Private WithEvents control2 As PWICOMMANDBARSLib.CommandBarButton
    Private Sub control2_Click(ByVal ctrl As PWICOMMANDBARSLib.CommandBarButton, ByRef bCanceled As Boolean) Handles control2.Click
        ' Same pattern as the round tube tool, with the application passed through the form's PWI
        ' field.
        Dim form As New frmSquare
        form.PWI = mApplication
        form.ShowDialog()
    End Sub

    Private WithEvents control3 As PWICOMMANDBARSLib.CommandBarButton
    Private Sub control3_Click(ByVal ctrl As PWICOMMANDBARSLib.CommandBarButton, ByRef bCanceled As Boolean) Handles control3.Click
        ' Same pattern, passing the application through PWI2.
        Dim form As New frmTubeRoute
        form.PWI2 = mApplication
        form.ShowDialog()
    End Sub

    Private WithEvents control4 As PWICOMMANDBARSLib.CommandBarButton
    Private Sub control4_Click(ByVal ctrl As PWICOMMANDBARSLib.CommandBarButton, ByRef bCanceled As Boolean) Handles control4.Click
        ' Same pattern for the feature generator form.
        Dim form As New frmFeatGen
        form.PWI = mApplication
        form.ShowDialog()
    End Sub

    ' The host calls the commands registered with AddCommand back by name, as it calls SVSwitch.
    Sub RoundTube()
        ' False is passed as a literal, so any change the handler makes to bCanceled is lost.
        control1_Click(control1, False)
    End Sub

    Sub SquareTube()
        control2_Click(control2, False)
    End Sub

    Sub TubeRoute()
        control3_Click(control3, False)
    End Sub

    Sub FeatGen()
        control4_Click(control4, False)
    End Sub

End Class
