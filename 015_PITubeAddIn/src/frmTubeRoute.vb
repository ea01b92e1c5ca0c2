' Builds a tube route part file from the points of one geometric group in the running SylaDor
' document. On load the form finds the output folder from the registry or the VB settings store,
' and fills the list with the groups that hold at least one point item, as decided by IsPoint.
' Processing checks the inputs and collects one coordinate row per point, from nominal or measured
' values. It then writes a header, the rows and four parameter lines to a ".$$$" file named after
' the part. SavePath is shared by load, browse and processing, and is saved again whenever the
' form closes.
Imports SylaDor

Public Class frmTubeRoute

    Dim sAppSettings As New frmAppSettings
    ''' <summary>
    ''' Output folder for the part file. Load fills it, the browse button replaces it, and
    ''' Form_Unload writes it back to the VB settings store.
    ''' </summary>
    Dim SavePath As String
    ''' <summary>
    ''' Must be set by the caller before the form loads, because Load reads its active document
    ''' straight away.
    ''' </summary>
    Public PWI2 As SylaDor.Application

    ''' <summary>
    ''' Sets OK, runs the export, then closes. Closing also fires Form_Unload, which saves SavePath.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        cmdProcess_Click()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmTubeRoute_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim s As SylaDor.SequenceItem

        'Check on the App Path

        Try
            ' The empty Catch swallows any registry read error and leaves SavePath Nothing, so the
            ' Finally block asks for a folder. With Nothing as the default, a missing value also
            ' yields Nothing.
            SavePath = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\TubeRoutetool", "PartPath", Nothing))

        Catch

        Finally
            ' On first run the chosen folder is stored under HKCU\TubeRoutetool, so later loads
            ' skip the prompt. This value is written only while it is missing, so later browses do
            ' not change it.
            If SavePath Is Nothing Then
                FolderBrowserDialog1.ShowDialog()
                SavePath = FolderBrowserDialog1.SelectedPath
                My.Computer.Registry.CurrentUser.CreateSubKey("TubeRoutetool")
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\TubeRoutetool", "PartPath", SavePath)

            End If
            ' A cancelled dialog gives an empty path, and a stored empty value skips the prompt on
            ' later loads. Both cases fall back to the VB settings entry that Form_Unload writes.
            If SavePath = "" Then
                SavePath = GetSetting("TubeRoutetool", "PartPath", "Path", "")
            End If
        End Try

        txtPath.Text = SavePath

        Dim PWI2Doc As SylaDor.Document

        ' Without an active document the group scan below has nothing to read, so an empty
        ' document is added and the application is shown.
        If PWI2.ActiveDocument Is Nothing Then 'The Document Does not have a Reference
            PWI2.Documents.Add()
            PWI2.Visible = True
        End If

        'Get the Groups

        PWI2Doc = PWI2.ActiveDocument

        Dim Grp As SylaDor.SequenceGroup

        ' Only top-level geometric groups are scanned. Each is listed once, by name, at its first
        ' point item, and GoTo GetOut skips its remaining children. For example, a group holding a
        ' plane and then two points adds one entry when the loop reaches the first point.
        For Each s In PWI2Doc.SequenceItems
            If s.ItemType = SylaDor.PWI_EntityItemType.pwi_grp_GeometricGroup_ Then
                Grp = CType(s, SylaDor.SequenceGroup)
                For Each k As SylaDor.SequenceItem In Grp.SequenceItems
                    If IsPoint(k) = True Then
                        lstPts.Items.Add(Grp.Name)
                        GoTo GetOut
                    End If
                Next
            End If
GetOut:

        Next
        ' The placeholder keeps the list non-empty, so setting SelectedIndex to 0 below cannot
        ' fail.
        If lstPts.Items.Count = 0 Then
            lstPts.Items.Add("No Valid Groups")
        End If
        lstPts.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Returns True for the nine point item types tested below and False for every other type,
    ''' groups included. Load uses it to choose groups, and cmdProcess uses it to choose rows.
    ''' </summary>
    Function IsPoint(ByVal s As SylaDor.SequenceItem) As Boolean
        If s.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Point_RetracePoint_ Then
            IsPoint = True
        ElseIf s.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Point_ProjectedOnPlane_ Then
            IsPoint = True
        ElseIf s.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Point_ProjectedOnLine_ Then
            IsPoint = True
        ElseIf s.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Point_Inter2Lines3D_ Then
            IsPoint = True
        ElseIf s.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Point_Inter2LinesProjected_ Then
            IsPoint = True
        ElseIf s.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Point_Inter3Planes_ Then
            IsPoint = True
        ElseIf s.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Point_InterPlaneLine_ Then
            IsPoint = True
        ElseIf s.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Point_Middle_ Then
            IsPoint = True
        ElseIf s.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_NominalPoint_ Then
            IsPoint = True
        Else
            IsPoint = False
        End If
    End Function

    Private Sub cmdBrowse_Click()

    End Sub

    ''' <summary>
    ''' Checks the four inputs, builds one row per point of the chosen group, then overwrites the
    ''' part file and closes the form. A failed check shows a message and returns before anything is
    ''' written.
    ''' </summary>
    Private Sub cmdProcess_Click()
        Dim theUnit As String
        Dim PtCnt As Integer = 0
        Dim SelGroup As String
        Dim TubeDia As String
        Dim BendRad As String
        Dim s As Object
        Dim Result As String = ""
        Dim strPartName As String
        Dim pPathName As String
        Dim NomPts As Boolean
        Dim mp As PropertyPoint3D = Nothing
        Dim uPt As New PWIMATHBOXLib.Point3D
        Dim nomPt As NominalPoint = Nothing
        Dim MW As measure
        Dim over As Microsoft.VisualBasic.MsgBoxResult

        MW = PWI2.ActiveMeasure

        ' Any unit other than millimetres is written as "I".
        If PWI2.ActiveDocument.Units = PWIMATHBOXLib.PWI_Units.units_MILLIMETRES Then
            theUnit = "M"
        Else
            theUnit = "I"
        End If

        If lstPts.SelectedIndex = -1 Then
            MsgBox("Select a Valid Group", , "Group")
            Exit Sub
        End If

        SelGroup = lstPts.Text

        'Check for the Tube Diameter
        If txtTubeDia.Text = "" Then
            MsgBox("Input the Tube Diameter", , "Tube Diameter")
            Exit Sub
        Else
            TubeDia = txtTubeDia.Text
        End If

        'Check for the Bend Radius
        If Not IsNumeric(txtBendRad.Text) Then
            MsgBox("Input the Bend Radius", , "Bend Radius")
            Exit Sub
        Else
            BendRad = txtBendRad.Text
        End If

        'Check for the Part Name
        If txtPartName.Text = "" Then
            MsgBox("Please Enter a Part Name", , "Part Name")
            Exit Sub
        Else
            strPartName = txtPartName.Text
        End If

        Dim gp As GeometricGroup = Nothing

        ' The group is looked up by the name shown in the list.
        gp = PWI2.ActiveDocument.SequenceItems(SelGroup)
        Dim gp1 As SequenceItem

        Dim retStr As String = ""

        ' NomPts stays False unless the nominal option is checked, and False selects the measured
        ' branch below.
        If optNomPts.Checked = True Then
            NomPts = True
        End If

        PWI2.ActiveDocument.ActiveGroup = gp


        'Determine the Points

        For Each s In gp.SequenceItems

            ' Each point adds one "X Y Z R" row with 8 decimals and no digit grouping, so 1234.5
            ' becomes "1234.50000000".
            gp1 = s
            If (IsPoint(gp1)) Then
                PtCnt += 1
                If NomPts = True Then

                    ' Nominal points take their coordinates from their parameter point. Other
                    ' point types read their first property as a 3D point, where indexes 0, 1 and
                    ' 2 feed X, Y and Z.
                    If gp1.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_NominalPoint_ Then
                        nomPt = CType(gp1, SylaDor.NominalPoint)
                        uPt.SetCoordinates(nomPt.ParameterPoint.Point.X, nomPt.ParameterPoint.Point.Y, nomPt.ParameterPoint.Point.Z)
                    Else
                        mp = CType(gp1.Properties(1), PropertyPoint3D)
                        uPt.SetCoordinates(mp(0), mp(1), mp(2))
                    End If
                    ' Only the first point gets a zero radius here. The last point is zeroed after
                    ' the loop, because it is not known to be last until the loop ends.
                    If PtCnt = 1 Then
                        Result = Result & FormatNumber(uPt.X, 8, , , TriState.False) & " "
                        Result = Result & FormatNumber(uPt.Y, 8, , , TriState.False) & " "
                        Result = Result & FormatNumber(uPt.Z, 8, , , TriState.False) & " "
                        Result = Result & "0.00000000"
                        Result = Result & vbCrLf
                    Else
                        Result = Result & FormatNumber(uPt.X, 8, , , TriState.False) & " "
                        Result = Result & FormatNumber(uPt.Y, 8, , , TriState.False) & " "
                        Result = Result & FormatNumber(uPt.Z, 8, , , TriState.False) & " "
                        Result = Result & FormatNumber(CDbl(txtBendRad.Text), 8, , , TriState.False)
                        Result = Result & vbCrLf
                    End If

                Else ' Use the Vectors Tied to Nominals and Actuals
                    ' An item whose value for the active measure equals 1/1/1900 is treated as
                    ' unmeasured. The question is asked again for each such point, so one answer
                    ' does not carry over to the next.
                    If gp1(MW) = #1/1/1900# Then
                        over = MsgBox("The Points Requested Have Not Been Measured" & vbCrLf & "Would You Like to Use the Nominal Values", MsgBoxStyle.YesNo, "No Measured Data")
                        ' Answering No does not skip the point: control falls through and writes
                        ' the measured row from mPt.
                        If over = MsgBoxResult.Yes Then
                            mp = gp1.Properties.Item(1)
                            uPt.SetCoordinates(mp(0), mp(1), mp(2))
                            If PtCnt = 1 Then
                                Result = Result & FormatNumber(uPt.X, 8, , , TriState.False) & " "
                                Result = Result & FormatNumber(uPt.Y, 8, , , TriState.False) & " "
                                Result = Result & FormatNumber(uPt.Z, 8, , , TriState.False) & " "
                                Result = Result & "0.00000000"
                                Result = Result & vbCrLf
                            Else
                                Result = Result & FormatNumber(uPt.X, 8, , , TriState.False) & " "
                                Result = Result & FormatNumber(uPt.Y, 8, , , TriState.False) & " "
                                Result = Result & FormatNumber(uPt.Z, 8, , , TriState.False) & " "
                                Result = Result & FormatNumber(CDbl(txtBendRad.Text), 8, , , TriState.False)
                                Result = Result & vbCrLf
                            End If
                            ' The nominal row stands for the point; no measured row follows.
                            Continue For
                        End If
                    End If
                    ' Measured(i, MW) reads coordinate i (0, 1, 2 for X, Y, Z) for the active
                    ' measure MW.
                    Dim mPt As PropertyPoint3D = CType(gp1.Properties.Item(1), PropertyPoint3D)
                    If PtCnt = 1 Then
                        Result = Result & FormatNumber(mPt.Measured(0, MW), 8, , , TriState.False) & " "
                        Result = Result & FormatNumber(mPt.Measured(1, MW), 8, , , TriState.False) & " "
                        Result = Result & FormatNumber(mPt.Measured(2, MW), 8, , , TriState.False) & " "
                        Result = Result & "0.00000000"
                        Result = Result & vbCrLf
                    Else
                        Result = Result & FormatNumber(mPt.Measured(0, MW), 8, , , TriState.False) & " "
                        Result = Result & FormatNumber(mPt.Measured(1, MW), 8, , , TriState.False) & " "
                        Result = Result & FormatNumber(mPt.Measured(2, MW), 8, , , TriState.False) & " "
                        Result = Result & FormatNumber(CDbl(txtBendRad.Text), 8, , , TriState.False)
                        Result = Result & vbCrLf
                    End If
                End If
            End If
        Next


        Dim iLastSpace As Integer

        ' Removes the last point's bend radius and puts a zero in its place. This leaves the first
        ' and last rows at 0.00000000 and only the inner rows with the radius. InStrRev is
        ' 1-based, so Substring(0, iLastSpace) keeps the final space. For example, "1 2 3 25.00000000"
        ' plus CrLf becomes "1 2 3 0.00000000" plus CrLf.
        iLastSpace = InStrRev(Result, " ")

        Result = Result.Substring(0, iLastSpace)
        Result = Result & "0.00000000"
        Result = Result & vbCrLf
        ' The file sits directly in SavePath, with the part name as its base name. For example,
        ' folder "Parts" and part "A1" give "Parts\A1.$$$".
        pPathName = SavePath & "\" & strPartName & ".$$$"

        ' FileMode.Create truncates any existing file, so the Seek to the end stays at position 0
        ' and each run replaces the previous output.
        Dim fs As New IO.FileStream(pPathName, IO.FileMode.Create, IO.FileAccess.Write)
        Dim m_streamWriter As New IO.StreamWriter(fs)
        m_streamWriter.BaseStream.Seek(0, IO.SeekOrigin.End)

        retStr = vbCrLf
        ' After a leading blank line come $Pnum with the part name, $Unit with M or I, and $mxyz
        ' with PtCnt. PtCnt matches the row count because every counted point adds exactly one
        ' row, whichever branch wrote it.
        retStr = retStr & "$Pnum" & " " & strPartName & vbCrLf & vbCrLf
        retStr = retStr & "$Unit" & " " & theUnit & vbCrLf & vbCrLf
        retStr = retStr & "$mxyz" & " " & CStr(PtCnt) & vbCrLf
        retStr = retStr & Result & vbCrLf
        ' The 4 announces the four parameter lines that follow, so the count must change if a line
        ' is added or removed.
        retStr = retStr & "$pvar 4" & vbCrLf
        ' String.Format receives the entry as its format string and the pattern only as an
        ' argument. Each value is therefore written exactly as typed, unless the text contains a
        ' {0} placeholder.
        retStr = retStr & "PRBR " & String.Format(txtBendRad.Text, "#.0000000#") & vbCrLf
        retStr = retStr & "TBDI " & String.Format(txtTubeDia.Text, "#.0000000#") & vbCrLf
        retStr = retStr & "AEDI " & String.Format(txtTubeDia.Text, "#.0000000#") & vbCrLf
        retStr = retStr & "BEDI " & String.Format(txtTubeDia.Text, "#.0000000#") & vbCrLf

        m_streamWriter.Write(retStr)
        ' Closing the writer flushes the text and also closes the underlying FileStream.
        m_streamWriter.Close()

        PWI2.Visible = True

        Me.Close()

    End Sub

    Private Sub txtBendRad_Change()
        txtBendRad.Text = IsNumber(txtBendRad, txtBendRad.Text)
    End Sub

    Private Sub txtBendRad_LostFocus()
        txtBendRad.Text = String.Format(txtBendRad.Text, "###0.000#")
    End Sub

    Private Sub txtTubeDia_Change()
        txtTubeDia.Text = IsNumber(txtTubeDia, txtTubeDia.Text)
    End Sub

    Private Sub txtTubeDia_LostFocus()
        txtTubeDia.Text = String.Format(txtTubeDia.Text, "###0.000#")
    End Sub

    ''' <summary>
    ''' Tests the Text argument for any character other than a digit or a period. If one is found,
    ''' it drops the last character of the control's text and moves the caret back one, on the
    ''' assumption that the bad character was the one just typed. Periods are not limited, so
    ''' "1.2.3" passes. For example, "12a" returns "12" with the caret at 2. Empty text returns ""
    ''' because the pattern needs at least one character.
    ''' </summary>
    Public Function IsNumber(ByVal Ctrl As TextBox, ByVal Text As String) As String
        Dim sText As String = Ctrl.Text
        Dim lCount As Long = Len(sText)

        If Not (Text Like "*[!0-9.]*") Then
            IsNumber = sText
            Ctrl.SelectionStart = CInt(lCount)
        Else
            Beep()
            IsNumber = sText.Substring(0, Len(sText) - 1)
            Ctrl.SelectionStart = CInt(lCount - 1)
        End If

    End Function

    Private Sub cmdExit_Click()


        Me.Close()

    End Sub


    Private Sub Form_Unload(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close, Cancel included. Registry keys ignore case, so "TubeRouteTool" here
        ' and "TubeRoutetool" in Load's GetSetting reach the same entry.
        SaveSetting("TubeRouteTool", "PartPath", "Path", SavePath)
    End Sub

    ''' <summary>
    ''' The part file is written under the folder chosen here.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        ' The new folder applies to this session and is kept for later loads only through
        ' Form_Unload's SaveSetting.
        FolderBrowserDialog1.ShowDialog()
        txtPath.Text = FolderBrowserDialog1.SelectedPath
        SavePath = txtPath.Text
    End Sub

End Class
