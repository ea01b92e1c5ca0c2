' The dialog takes the job name and pallet name from frmElectrodeInspection, connects the probe
' driver, and prepares the SylaDor document oDoc for an offset inspection. Carry On finds the
' first alignment item, which is loaded from an alignment file. It also finds the next alignment
' item, whose origin is set from the X/Y/Z offset boxes. It then makes the document's geometric
' group active and runs a program command. Results reads the measured transform from oDoc, formats
' its origin and Z rotation into sX, sY, sZ and sC, and passes them, the job labels and sAlignment
' to diaResults. oDoc and oPi are public and are used by most handlers, so they must be assigned
' before those handlers run. oCMMDriver and oProtocol are fetched again from frmPI2EDM.pi on each
' connect.
Partial Public Class diaNominals

    Public dblLength As Double
    Public dblWidth As Double
    Public dblDia As Double
    ''' <summary>
    ''' The job name is copied from Label10. Together with strElectrPalletType it is the guard for
    ''' OK and for Carry On; an empty value stops both, except that Carry On skips the check for the
    ''' GF flavour.
    ''' </summary>
    Public strElectrName As String

    Public strElectrPalletType As String
    Public strChipID As String
    ''' <summary>
    ''' The document is read by the load, alignment, results and retrace handlers, so it has to be
    ''' set before the dialog is used.
    ''' </summary>
    Public WithEvents oDoc As SylaDor.Document
    Public WithEvents oPi As SylaDor.Application
    Dim oGr As SylaDor.GeometricGroup
    Dim bResults As Boolean
    Dim strInputFileName As String

    ''' <summary>
    ''' This constant converts the transform's EZ angle from radians to degrees. For example, an EZ
    ''' of 0.5 gives 0.5 * 180 / 3.14159... = 28.6479.
    ''' </summary>
    Const PI_3_14 As Double = 3.141592653589793
    ''' <summary>
    ''' sX, sY, sZ and sC hold the measured origin and rotation as formatted text, ready to be
    ''' copied into diaResults. sAlignment holds the path of the alignment file that was last
    ''' loaded.
    ''' </summary>
    Public sX As String = ""
    Public sY As String = ""
    Public sZ As String = ""
    Public sC As String = ""
    Public sAlignment As String = ""

    Dim App_Path As String = System.AppDomain.CurrentDomain.BaseDirectory
    Private oFeatureTab As SylaDor.IFeatureTab
    Private oSimulator As CMMSIMULATIONLib.ICMMSimulator
    Private WithEvents oCMMDriver As CMMDRIVER3Lib.CMMDriver
    Private WithEvents oProtocol As CMMDRIVER3Lib.CMMProtocol
    Dim AlignmentFile As String = ""
    ''' <summary>
    ''' This counter is reset to 0 just before an inspection command is run, and is increased once
    ''' for each full-screen inspection completion.
    ''' </summary>
    Dim iCount As Int32
    ''' <summary>
    ''' Both job details must be present. After that check, OKButtonClick_CNC only disconnects the
    ''' protocol and shows the dialog again.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If strElectrName = "" Or strElectrPalletType = "" Then
            MsgBox("No job details.")
            Exit Sub
        End If
        OKButtonClick_CNC()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' DialogResult is set before the hide, so a caller waiting on ShowDialog sees Cancel.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        CancelButtonClick()
        Close()
    End Sub

    Private Sub diaNominals_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

    End Sub
    Public Sub UpdateItemStrategy(ByVal oGeomItem As SylaDor.SequenceItem)
        'Rem set the strategy to TEACH-AND-LEARN (like create dialog of Cylinder Diameter)

        oGeomItem.CNCProbePathParameters().SetStrategyMethod(SylaDor.PWI_StrategyType.PWI_STRATEGY_USERDEFINED, SylaDor.PWI_MethodTemplate.PWI_METHOD_TEMPLATE_TEACHANDLEARN)

    End Sub
    ''' <summary>
    ''' TopMost and the missing control box keep the dialog above the SylaDor window and leave no
    ''' close button.
    ''' </summary>
    Private Sub diaNominals_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = True
        ControlBox = False
        Activate()
        frmPI2EDM.LoadOptions()

        If Not FormLoad() Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            CancelButtonClick()
            Me.Close()
        End If

        Refresh()

        'localise the form, if multiple languages are used
        Dim local = New Localise
        ' A failed translation is ignored, so the form still opens with its design-time text.
        Try
            local.LoadTextFileForTranslation(Me)
        Catch
        End Try
        local = Nothing
    End Sub

    ''' <summary>
    ''' The form is hidden rather than disposed, its file name and job labels are cleared, and
    ''' control goes back to frmElectrodeInspection.
    ''' </summary>
    Sub CancelButtonClick()
        strInputFileName = ""
        Label10.Text = ""
        Label11.Text = ""
        Me.Hide()
        frmElectrodeInspection.Show()

    End Sub
    Private Sub Command1Click()
        ' File Open dialog - to open the required file
        OpenFileDialog1.FileName = ""
        With OpenFileDialog1
            .Title = "Job Details"
            .InitialDirectory = frmPI2EDM.InputResultsFrom
            .Filter = "Text file (*.txt) | *.txt| Dat file (*.dat)| *.dat| All files (*.*)| *.*"

        End With
        OpenFileDialog1.ShowDialog()
        strInputFileName = OpenFileDialog1.FileName
    End Sub
    Private Sub Form_Initialize()
        Refresh()
    End Sub

    ''' <summary>
    ''' The preview picture is the document path with ".pwi" changed to ".jpg", so "E1.pwi" becomes
    ''' "E1.jpg". If the picture is missing or cannot be read, the error is ignored and the box
    ''' stays empty.
    ''' </summary>
    Private Function FormLoad() As Boolean
        Dim img As Image
        TopMost = True
        Try
            img = Image.FromFile(oDoc.FullPathName.Replace(".pwi", ".jpg"), False)
            PictureBox1.Image = img
        Catch

        End Try

        ' Each label is also copied into its field, because the guards and diaResults read the
        ' fields. The chip ID starts empty on every load.
        Label10.Text = frmElectrodeInspection.sSessionName
        strElectrName = Label10.Text
        Label14.Text = ""
        strChipID = Label14.Text
        Label11.Text = frmElectrodeInspection.sPalletName
        strElectrPalletType = Label11.Text
        txtSafeZ.Text = frmElectrodeInspection.PPathSafeZ
        Refresh()
        Return True
    End Function

    Private Sub oDoc_OnItemMeasurementCompleted(ByVal pItem As SylaDor.ISequenceItem, ByVal pMeasure As SylaDor.IMeasure, ByVal bCanceled As Boolean)
        MsgBox("item completed")
    End Sub

    Private Sub oDoc_OnItemMeasurementStart(ByVal pItem As SylaDor.ISequenceItem, ByVal pMeasure As SylaDor.IMeasure)
        MsgBox("item start")
    End Sub


    ''' <summary>
    ''' This returns the first entry from Directory.GetFiles for the folder. It returns "" when the
    ''' folder does not exist or holds no files. GetFiles does not promise any order, so the chosen
    ''' file depends on what the file system reports.
    ''' </summary>
    Private Function Dir(sFolder As String) As String
        Dim sFile As String = ""
        If IO.Directory.Exists(sFolder) = False Then Return sFile
        Dim sFileArray As String() = System.IO.Directory.GetFiles(sFolder, "*.*")
        If sFileArray.Length = 0 Then Return sFile
        sFile = sFileArray(0)
        Return sFile
    End Function


    Private Sub OKButtonClick()
        'prompt for missing job details
        oCMMDriver = frmPI2EDM.pi.CMMDriver
        If Not oCMMDriver Is Nothing Then

            oProtocol = oCMMDriver.ActiveProtocol ' point the protocol to a variable we can work with
        End If

        ' From here on, errors do not throw. They are left in Err and checked after the connect
        ' and again after the command.
        On Error Resume Next
        If Not oDoc.ConnectedState Then
            oDoc.ConnectedState = True
        End If
        If Err.Number Then
            MsgBox(Err.Description)
            Err.Clear()
            Me.Show()
        Else
            If oDoc.ConnectedState Then

                Me.Hide()
                frmPI2EDM.Hide()
                oPi.DelayInspection = False
                ' The alignment is looked up by its exact name, so the program must contain an
                ' item named "Alignment From File 1".
                oDoc.ActiveItem = oDoc.SequenceItems("Alignment From File 1")

                Dim oOperation As SylaDor.AlignmentFromFile = oDoc.ActiveItem
                If System.IO.File.Exists(frmPI2EDM.AlignementFile) = True Then
                    sAlignment = frmPI2EDM.AlignementFile
                Else
                    ' The pallet name is the text after "=", trimmed; for example, "Pallet = P12"
                    ' gives "P12". When there is no "=", InStr returns 0 and Mid starts at 1, so
                    ' the whole label text is used.
                    strElectrPalletType = Trim(Mid(Label11.Text, InStr(Label11.Text, "=") + 1, Len(Label11.Text)))
                    ' AlignementFile is treated here as a folder that holds one subfolder per
                    ' pallet, and the first file in that subfolder becomes the alignment.
                    Dim sFile As String = frmPI2EDM.AlignementFile & "\" & strElectrPalletType
                    sAlignment = Dir(sFile)

                    If System.IO.File.Exists(sAlignment) = True Then
                        ' After a successful lookup the full label text is restored, so diaResults
                        ' shows the complete pallet line and not the trimmed name.
                        strElectrPalletType = Label11.Text
                    Else
                        MsgBox("No alignment file found.")
                    End If
                End If


                If System.IO.File.Exists(sAlignment) = True Then
                    ' The file is applied according to the item type. A from-file item loads it
                    ' into the active measure, and a user-defined item loads it as its matrix. A
                    ' from-geometrics item is left as it is.
                    Select Case oOperation.ItemType

                        Case SylaDor.PWI_EntityItemType.pwi_alg_FromFile_
                            oOperation.LoadFromFile(oDoc.ActiveMeasure, sAlignment, False)

                        Case SylaDor.PWI_EntityItemType.pwi_alg_FromGeometrics_
                            ' no option to change file

                        Case SylaDor.PWI_EntityItemType.pwi_alg_UserDefined_
                            oOperation.ParameterTransformation.matrix.Load(sAlignment)
                    End Select
                End If
                oOperation.Refresh()
                iCount = 0
                ' The geometric group is also looked up by its exact name; Carry On finds it by
                ' its type instead.
                oGr = oDoc.SequenceItems("Geometric Group 1")
                oDoc.ActiveGroup = oGr
                OKButtonClick_CNC()
                oPi.ExecuteCommandID(35124)

                If Err.Number Then
                    MsgBox(Err.Description)
                    Err.Clear()
                    Me.Show()
                    Exit Sub
                End If
            End If

            diaResults.sX = sX
            diaResults.sY = sY
            diaResults.sZ = sZ
            diaResults.sC = sC

            diaResults.Label6.Text = strElectrName
            diaResults.Label7.Text = strElectrPalletType
            diaResults.localDoc = oDoc
            diaResults.sAlignmentFile = sAlignment
            ' The results dialog opens modally only while My.Forms has no default diaResults
            ' instance; otherwise it is shown modelessly.
            If IsNothing(My.Forms.m_diaResults) = True Then
                diaResults.ShowDialog()
            Else
                diaResults.Show()
            End If
        End If

    End Sub
    Private Sub OKButtonClick_CNC()
        oCMMDriver = frmPI2EDM.pi.CMMDriver
        If Not oCMMDriver Is Nothing Then

            oProtocol = oCMMDriver.ActiveProtocol ' point the protocol to a variable we can work with
            ' Setting Connected to False releases the machine connection, and the dialog is then
            ' shown again so the user can carry on.
            oProtocol.Connected = False
        End If
        If Err.Number Then
            MsgBox(Err.Description)
            Err.Clear()
            Me.Show()
            Exit Sub
        End If
        Me.Show()
    End Sub

    Private Sub oPiOnFullScreenInspectionCompleted()
        ' Completions are counted from the value that was reset before the command; the Select
        ' does not act on any count.
        iCount = iCount + 1
        Select Case iCount
            Case 0

        End Select
    End Sub

    ''' <summary>
    ''' The input file must have at least three lines: job name, chip ID and pallet type, in that
    ''' order. With fewer lines nothing changes, and any extra lines are ignored.
    ''' </summary>
    Sub ParseInputFile(ByVal sIF As String)
        Dim cLines As Integer
        Dim sAllLines() As String = System.IO.File.ReadAllLines(sIF)
        cLines = sAllLines.Count()
        Const iNumberOfVariables As Integer = 3
        If cLines >= iNumberOfVariables Then
            Label10.Text = sAllLines(0)
            strElectrName = Label10.Text

            Label14.Text = sAllLines(1)
            strChipID = Label14.Text

            Label11.Text = sAllLines(2)
            strElectrPalletType = Label11.Text

        End If
    End Sub
    ''' <summary>
    ''' The value is rounded to 4 places and any comma is changed to a dot, so the text does not
    ''' depend on the culture. For example, 1.23456 on a comma-decimal system becomes "1,2346" and
    ''' then "1.2346".
    ''' </summary>
    Private Function Dot(ByVal dN As Double) As String
        dN = CDbl(FormatNumber(dN, 4))
        Return Replace(dN, ",", ".")
    End Function
    Private Sub btnResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResults.Click
        Try
            ' Clearing the active group first lets the whole measured document be read. An error
            ' here is ignored because there may be no group to clear.
            oDoc.ActiveGroup = Nothing
        Catch

        End Try
        Dim oTransform As PWIMATHBOXLib.Transform
        Dim ri As PIRealSparkGap.RealSparkGap
        ri = New PIRealSparkGap.RealSparkGap()
        oTransform = ri.ExtractMeasuredResults(oDoc)

        ' Each of the four values uses 6 decimals when the document is set to 6 digits and 4
        ' decimals otherwise. For example, an X of 12.3456789 gives "12.3457" or "12.345679".
        Select Case oDoc.NumberOfDigits
            Case 4
                sX = FormatNumber(oTransform.origin.X, 4)
            Case 6
                sX = FormatNumber(oTransform.origin.X, 6)
            Case Else
                sX = FormatNumber(oTransform.origin.X, 4)
        End Select
        Select Case oDoc.NumberOfDigits
            Case 4
                sY = FormatNumber(oTransform.origin.Y, 4)
            Case 6
                sY = FormatNumber(oTransform.origin.Y, 6)
            Case Else
                sY = FormatNumber(oTransform.origin.Y, 4)
        End Select
        Select Case oDoc.NumberOfDigits
            Case 4
                sZ = FormatNumber(oTransform.origin.Z, 4)
            Case 6
                sZ = FormatNumber(oTransform.origin.Z, 6)
            Case Else
                sZ = FormatNumber(oTransform.origin.Z, 4)
        End Select
        Select Case oDoc.NumberOfDigits
            Case 4
                sC = FormatNumber(oTransform.EZ * 180 / PI_3_14, 4)
            Case 6
                sC = FormatNumber(oTransform.EZ * 180 / PI_3_14, 6)
            Case Else
                sC = FormatNumber(oTransform.EZ * 180 / PI_3_14, 4)
        End Select

        ' The formatted values and labels are written to the default diaResults instance, while
        ' the document and alignment path go to the new instance oResults. The If below decides
        ' which of the two is shown.
        diaResults.sX = sX
        diaResults.sY = sY
        diaResults.sZ = sZ
        diaResults.sC = sC

        diaResults.iNumberOfDigits = oDoc.NumberOfDigits
        diaResults.Label6.Text = strElectrName
        diaResults.Label7.Text = strElectrPalletType


        Dim oResults As New diaResults
        oResults.localDoc = oDoc
        oResults.sAlignmentFile = sAlignment
        If IsNothing(My.Forms.m_diaResults) = True Then
            diaResults.ShowDialog()
        Else
            oResults.Show()

        End If

    End Sub
    ''' <summary>
    ''' This forwards the completion to the shared counter handler.
    ''' </summary>
    Private Sub oPi_OnFullScreenInspectionCompleted1()
        oPiOnFullScreenInspectionCompleted()

    End Sub


    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Command1Click()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Text3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub oPi_OnFullScreenInspectionStarted(ByVal hWnd As Integer, ByVal toolbarID As Integer, ByVal pSequenceItem As SylaDor.ISequenceItem)
    End Sub
    ''' <summary>
    ''' This returns the first item whose interface is an alignment, or Nothing if there is none.
    ''' Each item it visits becomes the active item, so afterwards the active item is the alignment
    ''' it found or the last item in the list.
    ''' </summary>
    Private Function FindAlignment() As SylaDor.AlignmentItem
        Dim oitem As SylaDor.AlignmentItem
        oitem = Nothing
        For Each geomItem As SylaDor.SequenceItem In oDoc.SequenceItems
            oDoc.ActiveItem = geomItem

            If geomItem.InterfaceType = SylaDor.PWI_SequenceItemInterfaceType.pwi_sq_IAlignmentItem Then
                oitem = geomItem
                Exit For
            End If
        Next
        Return oitem
    End Function
    Private Function FindSecondAlignment(ByVal iItem As Int32) As SylaDor.AlignmentItem
        Dim oAlignment2 As SylaDor.AlignmentItem
        Dim i As Integer
        oAlignment2 = Nothing
        ' Scans the items after position iItem and stops at the first alignment, so it returns
        ' the next alignment after iItem. It returns Nothing when there is none.
        For i = iItem + 1 To oDoc.SequenceItems.Count

            ' The loop runs from iItem + 1 up to Count, so SequenceItems is indexed here by the
            ' position that the first alignment's Item() returns.
            If oDoc.SequenceItems(i).InterfaceType = SylaDor.PWI_SequenceItemInterfaceType.pwi_sq_IAlignmentItem Then
                oAlignment2 = oDoc.SequenceItems(i)
                Exit For
            End If
        Next
        Return oAlignment2
    End Function
    Private Sub btnCarryOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCarryOn.Click

        ' The GF flavour needs no job details, so it jumps straight past the name and pallet
        ' check.
        If frmElectrodeInspection.ElectrodeFlavour = "GF" Then GoTo cont
        If strElectrName = "" Or strElectrPalletType = "" Then
            MsgBox("No job details.")
            Exit Sub
        End If
cont:
        Me.Show()
        frmPI2EDM.Hide()
        ' The active measure is invalidated before connecting, so results from an earlier run are
        ' not reused.
        oDoc.ActiveMeasure.Invalidate()

        oCMMDriver = frmPI2EDM.pi.CMMDriver
        If Not oCMMDriver Is Nothing Then

            oProtocol = oCMMDriver.ActiveProtocol ' point the protocol to a variable we can work with
            ' If connecting throws, the run stops with a message before any alignment is changed.
            Try
                oProtocol.Connected = True
                oDoc.ConnectedState = True
            Catch ex As Exception
                MessageBox.Show("Not connected")

                Exit Sub
            End Try
        End If
        If Err.Number Then
            MsgBox(Err.Description)
            Err.Clear()
            Me.Show()
            Exit Sub
        End If

        ' oProtocol is Nothing when the driver itself was Nothing, because it is assigned only
        ' inside the If above.
        If oProtocol Is Nothing Then
            MessageBox.Show("Protocol is nothing, exiting.")
            Exit Sub
        End If
        oProtocol.Connected = True
        oDoc.ConnectedState = True
        oPi.DelayInspection = False
        'Begin aligning the program:

        Dim oTransform As PWIMATHBOXLib.Transform
        oTransform = New PWIMATHBOXLib.Transform 'create a transform object

        Dim oAlignment As SylaDor.AlignmentItem 'define the alignment
        oAlignment = Nothing 'start the search from the first item in the list
        oAlignment = FindAlignment() 'find the first alignment

        If Not oAlignment Is Nothing Then
            oDoc.ActiveItem = oAlignment
        Else
            MessageBox.Show("No alignment item found.")
            Exit Sub
        End If

        Dim oAlignment2 As SylaDor.AlignmentGeometricPLP 'define the offset point
        ' The offset point is the next alignment item after the first one, and is typed here as a
        ' geometric point alignment.
        oAlignment2 = FindSecondAlignment(oAlignment.Item()) 'find the 2nd alignment (which is the offset)
        If oAlignment2 Is Nothing Then
            MessageBox.Show("No offset alignment item found.")
            Exit Sub
        End If

        Dim oMatrix As PWIMATHBOXLib.Transform 'create a new coordinate system Transform object
        oMatrix = New PWIMATHBOXLib.Transform

        Dim v3 As PWIMATHBOXLib.Vector3D 'create a new Vector3D object
        v3 = New PWIMATHBOXLib.Vector3D
        ' The text boxes are converted to numbers here. An empty or non-numeric box stops the run
        ' before the offset is applied.
        If Not IsNumeric(txOffsetX.Text) OrElse Not IsNumeric(txOffsetY.Text) OrElse Not IsNumeric(txOffsetZ.Text) Then
            MessageBox.Show("Invalid offset value.")
            Exit Sub
        End If
        v3.SetCoordinates(txOffsetX.Text, txOffsetY.Text, txOffsetZ.Text) 'our new coordinates are the one we have just placed at the txOffset texboxes
        oMatrix.CreateTranslation(v3) 'move from the current coordinates to the new ones

        ' The offset point's nominal origin is set to the typed offsets, and the offset text is
        ' converted to numbers at this point. Refresh and NotifyContentsChange are then called so
        ' the new origin takes effect.
        oAlignment2.ParameterOrigin.SetCoordinates(txOffsetX.Text, txOffsetY.Text, txOffsetZ.Text)  'Set the geometric point to be different than the 0 point
        oAlignment2.Refresh()  'refresh the point. It will now appear as un-measured. Compulsory!
        oAlignment2.NotifyContentsChange()

        sAlignment = ""
        'Check to see if the alignment file exists
        If frmElectrodeInspection.gIsElectrode Then
            If IO.File.Exists(frmElectrodeInspection.E_Alignment) Then sAlignment = frmElectrodeInspection.E_Alignment
        Else
            If IO.File.Exists(frmElectrodeInspection.W_Alignment) Then sAlignment = frmElectrodeInspection.W_Alignment
        End If

        If sAlignment = "" Then
            MsgBox("No alignment file found.")
            Exit Sub
        End If

        If System.IO.File.Exists(sAlignment) = True Then
            'Create the actual offset alignment
            Select Case oAlignment.ItemType
                Case SylaDor.PWI_EntityItemType.pwi_alg_FromFile_

                    Dim oAlignFromFile As SylaDor.AlignmentFromFile
                    oAlignFromFile = CType(oAlignment, SylaDor.AlignmentFromFile)

                    ' The from-file alignment reads the chosen file into the active measure.
                    oAlignment.LoadFromFile(oDoc.ActiveMeasure, sAlignment, False)

                Case SylaDor.PWI_EntityItemType.pwi_alg_UserDefined_

                    Dim oAlignmentDef As SylaDor.AlignmentUserDefined
                    oAlignmentDef = CType(oAlignment, SylaDor.AlignmentUserDefined)
                    ' For a user-defined alignment, the positioning matrix for the active measure
                    ' is copied with oTransform as the argument, and then the matrix is loaded
                    ' from the file.
                    oAlignmentDef.PositioningMatrix(oDoc.ActiveMeasure).CreateCopy(oTransform)
                    oAlignmentDef.ParameterTransformation.matrix.Load(sAlignment)

                    oAlignmentDef.Refresh()
                    oAlignmentDef.NotifyContentsChange()
                Case Else
                    Exit Select
            End Select
            oAlignment.Refresh()
            ' The pallet label text is copied back into strElectrPalletType so it matches what
            ' diaResults will show.
            strElectrPalletType = Label11.Text
        Else
            MsgBox("No alignment file found.")
            Exit Sub
        End If
        iCount = 0
        ' The group is found by its item type, so it does not depend on its name. It must be made
        ' active before the command runs.
        oGr = FindGeometricGroup(oDoc)
        oDoc.ActiveGroup = oGr
        ' The dialog drops TopMost and hides while the command runs, so it does not sit over
        ' SylaDor. It is shown and put on top again afterwards.
        Me.TopMost = False
        Me.Hide()
        Me.Refresh()

        ' The command runs while the dialog is hidden. Afterwards Err is checked, because any
        ' failure is only reported through it.
        oPi.ExecuteCommandID(35005)
        Me.Show()
        Me.TopMost = True
        Me.Refresh()

        If Err.Number Then
            MsgBox(Err.Description)
            Err.Clear()
            Me.Show()
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' This returns the first geometric group in the document order, or Nothing when there is none.
    ''' </summary>
    Function FindGeometricGroup(ByVal doc As SylaDor.Document) As SylaDor.GeometricGroup
        Dim geomGroup As SylaDor.IGeometricGroup
        geomGroup = Nothing
        For Each geomItem As SylaDor.SequenceItem In doc.SequenceItems
            If geomItem.ItemType = SylaDor.PWI_EntityItemType.pwi_grp_GeometricGroup_ Then
                geomGroup = geomItem
                Exit For
            End If
        Next
        Return geomGroup
    End Function
    Private Sub oProtocol_ContactPoint(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal I As Double, ByVal J As Double, ByVal K As Double)

    End Sub

    Private Sub oProtocol_OnCompletion(ByVal err As CMMDRIVER3Lib.CNCCOMPLETION)


    End Sub
    Private Sub oProtocol_TransactionChanged(ByVal InTransaction As Boolean)

    End Sub

    Private Sub Frame1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The value 12 is replaced as soon as the box parses. If the box is empty or not a number,
        ' CDbl throws and the handler stops without changing anything.
        Dim dZ As Double = 12
        Try
            dZ = CDbl(txtSafeZ.Text)
        Catch
            MessageBox.Show("No SafeZ value.")
            Exit Sub
        End Try
        Dim oRetracePoint As SylaDor.Point_RetracePoint = Nothing


        oGr = FindGeometricGroup(oDoc)
        oDoc.ActiveGroup = oGr
        Dim oFeatureTab1 As SylaDor.IFeatureTab = oDoc.FeatureTab
        Dim oitem As Object
        ' Each retrace point in the active group takes its nominals from the active measurement.
        ' If one of them has not been measured, the group is cleared and the loop stops, so points
        ' handled before it keep their changes.
        For Each oitem In oDoc.ActiveGroup.SequenceItems

            oDoc.ActiveItem = oitem

            If oitem.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Point_RetracePoint_ Then
                oRetracePoint = oitem
                oRetracePoint.UseNominals = True
                Try
                    oRetracePoint.SetupNominalsFromMeasure(oDoc.ActiveMeasure)
                Catch ex As Exception
                    MessageBox.Show("Items not measured.")
                    oDoc.ActiveGroup = Nothing
                    Exit Sub

                End Try
                If oitem.CanContainCNCProbePath = True Then
                    ' Only items that can hold a probe path get the safe Z value, which is passed
                    ' with the Z-axis-safe template.
                    UpdateInspGroupStrategy(oRetracePoint, dZ, SylaDor.PWI_MethodTemplate.PWI_METHOD_TEMPLATE_ZAXISSAFE)
                End If

            End If

        Next
        If Err.Number Then
            MsgBox(Err.Description)
            Err.Clear()
            Me.Show()

        End If
    End Sub


    ''' <summary>
    ''' Backspace, comma, minus, dot and characters that Char.IsNumber accepts get through. Any
    ''' other key has its KeyChar overwritten. The filter does not check the order or count of signs
    ''' and separators, so a value such as "1--2" can still be typed, and it is rejected later by
    ''' CDbl.
    ''' </summary>
    Private Sub TxtBoxFilter(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Select Case e.KeyChar
            Case ChrW(Keys.Back)
            Case ","
            Case "-"
            Case "."
            Case Else
                If Not Char.IsNumber(e.KeyChar) Then e.KeyChar = ""
        End Select
    End Sub

    Private Sub txtSafeZ_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSafeZ.KeyPress
        TxtBoxFilter(e)
    End Sub

    Private Sub txtSafeZ_TextChanged(sender As Object, e As EventArgs) Handles txtSafeZ.TextChanged

    End Sub
End Class
