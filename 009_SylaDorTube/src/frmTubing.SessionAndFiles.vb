' Builds and maintains a tube's point table in the ListISO list view, turns it into a SylaDor
' measurement session, and loads tube definitions from files. Each ListISO row holds a point name
' in column 0 and X, Y, Z text in columns 1 to 3. The session builder also reads column 4 as a
' cylinder radius and columns 8 and 9 as offsets, so those columns must hold numbers before it
' runs. Rows come from AddNewLine, from AddNewDemoLine or from the two file loaders, which fill
' the header text boxes and the rows and then call CalculateValues. CreateSylaDorSession opens a
' document, builds planes, cylinders and intersection points in a geometric group and returns the
' points in row order, and CreateSylaDorResult relates the first point of such a list to each of
' the others; both overwrite the form-level DOC and GROUP fields.
Imports TordaRia
Imports TordaRia.ApplicationTools
Imports SylaDor
Imports PWIMATHBOXLib
Imports SylaDor.Loops
Imports SylaDor.References
Imports clsPWIObjects
Imports System.Xml
Imports System.IO

Partial Public Class frmTubing
    Inherits System.Windows.Forms.Form

    ' Scanned

    Public Sub AddNewDemoLine(ByVal Index As Integer, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal Rayon As Double)
        ' Adds a sample row whose name is built from Index itself, so Index 0 gives the first
        ' name. Rows 0 and 5 get empty extra columns, while the rows between get two "?"
        ' placeholders and the radius in column 6.
        Dim li As ListViewItem

        li = ListISO.Items.Add(Lang_PWI_PointN.Replace("<Name>", Index))
        li.SubItems.Add(CStr(X))
        li.SubItems.Add(CStr(Y))
        li.SubItems.Add(CStr(Z))
        If Index = 0 Then
            li.SubItems.Add("")
            li.SubItems.Add("")
            li.SubItems.Add("")
            li.SubItems.Add("")
        Else
            If Index = 5 Then
                li.SubItems.Add("")
                li.SubItems.Add("")
                li.SubItems.Add("")
                li.SubItems.Add("")
            Else
                li.SubItems.Add("?")
                li.SubItems.Add("?")
                li.SubItems.Add(Rayon)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends a row from the X, Y, Z text boxes. It is numbered Items.Count + 1 before the add,
    ''' which matches the row's 1-based position. After the add, Items.Count is that position, so
    ''' the Select chooses the filler columns. The first row gets four blanks. Row N+1, where N
    ''' comes from TxtNbLongueursDroites, gets a "0.0" and then blanks. Every other row gets three
    ''' "0.0" offsets, the constant radius in column 7 and the Tan1 and Tan2 labels in columns 8 and
    ''' 9.
    ''' </summary>
    Public Sub AddNewLine()
        Dim li As ListViewItem

        li = ListISO.Items.Add(Lang_PWI_PointN.Replace("<Name>", ListISO.Items.Count + 1))
        li.SubItems.Add(TxtX.Text)
        li.SubItems.Add(TxtY.Text)
        li.SubItems.Add(TxtZ.Text)

        ' Example: with N = 3, rows 1 and 4 get the short column sets and rows 2 and 3 get the
        ' full set. If N is 0, the second case value equals 1; Case 1 is tested first, so the
        ' first row still gets blanks. Rows added beyond N+1 fall to Case Else.
        Select Case ListISO.Items.Count
            Case 1
                li.SubItems.Add("")
                li.SubItems.Add("")
                li.SubItems.Add("")
                li.SubItems.Add("")
            Case dblConvert(TxtNbLongueursDroites.Text) + 1
                li.SubItems.Add("0.0")
                li.SubItems.Add("")
                li.SubItems.Add("")
                li.SubItems.Add("")
            Case Else
                li.SubItems.Add("0.0")
                li.SubItems.Add("0.0")
                li.SubItems.Add("0.0")
                li.SubItems.Add(TxtRayonConstant.Text)
                li.SubItems.Add("Tan1")
                li.SubItems.Add("Tan2")
        End Select
    End Sub

    Private Sub LicenceVerification()
        Dim DSPApp As New ApplicationTools(My.Application.Info, DspAppStatus)

        DSPApp.DisplaySplashScreen(Me, 3000, False, False)

        ' Either the "Full" or the "PWIMeas" option is enough to continue. When the license offers
        ' neither, End stops the whole application at once.
        If Not (DSPApp.Licenses.IsOptionAvailable("Full") OrElse DSPApp.Licenses.IsOptionAvailable("PWIMeas")) Then
            MessageBox.Show(Lang_Msg_LicenceErrorMsg, Lang_Msg_LicenceError, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If
    End Sub

    ''' <summary>
    ''' Adds an RPS alignment item to the document's sequence, names it, and gives it one constraint
    ''' per feature in CollFeaturePoint, in the collection's order. An empty collection yields an
    ''' alignment with no constraints. The caller gets back the same alignment object that was added
    ''' to the document.
    ''' </summary>
    Private Function CreateRPSAlignment(ByVal DOC As SylaDor.Document, ByVal CollFeaturePoint As Collection, ByVal sName As String) As SylaDor.AlignmentRPS
        Dim RPSAlignPWI As SylaDor.AlignmentRPS
        Dim RPSConstraintPWI As SylaDor.RPSConstraint = Nothing
        Dim ParameterRPS As SylaDor.IParameter
        Dim FeaturePoint As SylaDor.IFeature

        RPSAlignPWI = DOC.SequenceItems.AddItem(PWI_EntityItemType.pwi_alg_RPS_)
        RPSAlignPWI.Name = sName

        'Set the direction constraint, if applicable
        ParameterRPS = RPSAlignPWI.Parameters

        'the procedure below is fairly tricky in and that you MUST make sure that no 
        'string is sent to the setting otherwise you get error (the RPSConstraint.lockX 
        'for instance).  You can not assire a value directly to the few properties below, you have to 
        'declare them then create them, only then can you assigned a value to these properties
        'otherwise you get errors.

        For Each FeaturePoint In CollFeaturePoint
            ' A fresh RPSConstraint is built for each feature, so every entry added to Features is
            ' its own object. Each one gets the position lock with LockX, LockY and LockZ all
            ' False, and its feature is set before it is added.
            RPSConstraintPWI = New SylaDor.RPSConstraint
            RPSConstraintPWI.LockDirection = PWI_RPSDirectionLock.pwirps_LOCK_POSITION
            RPSConstraintPWI.LockX = False
            RPSConstraintPWI.LockY = False
            RPSConstraintPWI.LockZ = False
            RPSConstraintPWI.Feature = FeaturePoint
            RPSAlignPWI.Features.Add(RPSConstraintPWI)
        Next

        CreateRPSAlignment = RPSAlignPWI
    End Function

    ''' <summary>
    ''' Creates a geometric group in the active document, stores it in the form's DOC and GROUP
    ''' fields, and fills it with nominal relative positions. Position 1 ties two nominal points, A
    ''' and B, both placed at the first row's coordinates. Positions 2 to oPointList.Count each tie
    ''' oPointList(0) at row 0's coordinates to oPointList(n - 1) at row n - 1's coordinates.
    ''' ListISO must therefore hold at least oPointList.Count rows. oCoordinateSystem is only
    ''' compared by name with the group's datum.
    ''' </summary>
    Private Sub CreateSylaDorResult(ByVal GroupName As String, _
        ByVal oCoordinateSystem As SylaDor.AlignmentItem, _
        ByVal oPointList As List(Of SylaDor.Feature))

        DOC = PWIApp.ActiveDocument

        GROUP = DOC.SequenceItems.AddGroup(PWI_GroupType.pwi_grp_GeometricGroup)
        GROUP.Name = GroupName
        DOC.ActiveGroup = GROUP

        GROUP.OutputToReport = True

        GROUP.Refresh()

        'make sure the coordinate system that you setted is correct!
        If GROUP.DefinitionDatumItem.Name <> oCoordinateSystem.Name Then
            ' A mismatch only warns. The group is still filled with positions under whatever datum
            ' it has.
            MessageBox.Show(Me, "Veuillez vérifier le systeme de coordonnées choisi pour le groupe " & GroupName & " :" & vbCrLf & vbCrLf & _
                    "- Best Fit : " & oCoordinateSystem.Name & vbCrLf & _
                    "- Groupe : " & GROUP.DefinitionDatumItem.Name, _
                    "Avertissement", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        Dim Point1X, Point1Y, Point1Z As Double

        Point1X = dblConvert(ListISO.Items(0).SubItems(1).Text)
        Point1Y = dblConvert(ListISO.Items(0).SubItems(2).Text)
        Point1Z = dblConvert(ListISO.Items(0).SubItems(3).Text)

        ' Create the two nominal points required to define a nominal relative position
        SetProgress(PgsBar.Value + 1, Lang_PWI_CreatePoint.Replace("<Name>", "A"))

        'Create the first point in our first temporary group
        Dim PtA As SylaDor.NominalPoint = CreatePointByCoordinates(GROUP, _
                        Lang_PWI_PointN.Replace("<Name>", "A"), Point1X, Point1Y, Point1Z, Nothing)

        'Create the second point in our first temporary group
        SetProgress(PgsBar.Value + 1, Lang_PWI_CreatePoint.Replace("<Name>", "B"))
        Dim PtB As SylaDor.NominalPoint = CreatePointByCoordinates(GROUP, _
                        Lang_PWI_PointN.Replace("<Name>", "B"), Point1X, Point1Y, Point1Z, Nothing)

        SetProgress(PgsBar.Value + 1, Lang_PWI_CreatePosition.Replace("<Name>", "1"))
        CreateMeasRelativePosition(GROUP, Lang_PWI_PositionN.Replace("<Name>", "1"), PtA.FeaturePoint, Point1X, Point1Y, Point1Z, PtB.FeaturePoint, Point1X, Point1Y, Point1Z)

        Dim Pt1, Pt2 As Struct3DPoint

        Pt1.X = dblConvert(ListISO.Items(0).SubItems(1).Text)
        Pt1.Y = dblConvert(ListISO.Items(0).SubItems(2).Text)
        Pt1.Z = dblConvert(ListISO.Items(0).SubItems(3).Text)

        Dim iCount As Integer
        ' Example: with four features, the loop makes positions 2, 3 and 4, relating point 1 to
        ' points 2, 3 and 4 with nominals from rows 0 to 3. With one feature the loop does not
        ' run, and only position 1 exists.
        For iCount = 2 To oPointList.Count
            SetProgress(PgsBar.Value + 1, Lang_PWI_CreatePosition.Replace("<Name>", iCount))

            'Get the Nth point's coordinate
            Pt2.X = dblConvert(ListISO.Items(iCount - 1).SubItems(1).Text)
            Pt2.Y = dblConvert(ListISO.Items(iCount - 1).SubItems(2).Text)
            Pt2.Z = dblConvert(ListISO.Items(iCount - 1).SubItems(3).Text)

            CreateMeasRelativePosition(GROUP, Lang_PWI_PositionN.Replace("<Name>", iCount), oPointList.Item(0), Pt1.X, Pt1.Y, Pt1.Z, oPointList.Item(iCount - 1), Pt2.X, Pt2.Y, Pt2.Z)
        Next
    End Sub

    ''' <summary>
    ''' Adds a new document when fewer than seven are open. At seven or more it shows a message, and
    ''' End stops the whole application instead of returning.
    ''' </summary>
    Private Sub CreatePWI()

        If PWIApp.Documents.Count < 7 Then

            PWIApp.Documents.Add()

        Else

            MessageBox.Show("Too many documents open.")
            End

        End If

    End Sub

    Private Sub CreateGeometricGroupAndMakeItActive(ByVal GroupName As String)

        ' With no active document, End stops the application.
        If PWIApp.ActiveDocument Is Nothing Then End

        DOC = PWIApp.ActiveDocument

        ' GROUP here is a local variable. The new group becomes the document's active group, but
        ' the form-level GROUP field is left unchanged.
        Dim GROUP As IGeometricGroup

        GROUP = DOC.SequenceItems.AddGroup(PWI_GroupType.pwi_grp_GeometricGroup)
        GROUP.Name = GroupName
        DOC.ActiveGroup = GROUP

    End Sub

    ''' <summary>
    ''' Builds the tube model in a new document and returns its corner points as features in row
    ''' order, or Nothing when two consecutive rows share coordinates. With R rows it makes a start
    ''' plane, R - 1 cylinders (one per pair of consecutive rows), an end plane and R points, so
    ''' ListISO needs at least two rows. blnScanned chooses the probed or scanned variants of planes
    ''' and cylinders throughout, and the point loop casts by the same flag.
    ''' </summary>
    Private Function CreateSylaDorSession(ByVal GroupName As String) As List(Of SylaDor.Feature)

        Dim ListOfFeatures As New List(Of SylaDor.Feature)
        Dim CollCylinders As New Collection
        Dim CollPlanes As New Collection
        Dim CollPoints As New Collection
        Dim dOffset As Double

        Dim MathToolbox As PWIMATHBOXLib.MathToolbox
        Dim Point3D As PWIMATHBOXLib.Point3D

        ' Applies the same seven-document limit as CreatePWI; reaching it ends the application.
        If PWIApp.Documents.Count < 7 Then

            PWIApp.Documents.Add()

        Else

            MessageBox.Show("Too many documents open.")
            End

        End If

        DOC = PWIApp.ActiveDocument

        GROUP = DOC.SequenceItems.AddGroup(PWI_GroupType.pwi_grp_GeometricGroup)
        GROUP.Name = GroupName
        DOC.ActiveGroup = GROUP

        Dim AxisX, AxisY, AxisZ As Double
        Dim PlaneX, PlaneY, PlaneZ As Double
        Dim CylRad, CylLen As Double

        Dim DepX, DepY, DepZ As Double
        Dim ArrX, ArrY, ArrZ As Double

        AxisX = dblConvert(ListISO.Items(0).SubItems(1).Text)
        AxisY = dblConvert(ListISO.Items(0).SubItems(2).Text)
        AxisZ = dblConvert(ListISO.Items(0).SubItems(3).Text)

        PlaneX = dblConvert(ListISO.Items(1).SubItems(1).Text)
        PlaneY = dblConvert(ListISO.Items(1).SubItems(2).Text)
        PlaneZ = dblConvert(ListISO.Items(1).SubItems(3).Text)

        ' The start plane takes row 0 as its first point and row 1 as its second.
        If Not blnScanned Then
            PlaItmProbed = CreatePlaneProbed(GROUP, Lang_PWI_PlaneStart, AxisX, AxisY, AxisZ, PlaneX, PlaneY, PlaneZ)
            CollPlanes.Add(PlaItmProbed)
        Else
            PlaItmScanned = CreatePlaneScanPatch(GROUP, Lang_PWI_PlaneStart, AxisX, AxisY, AxisZ, PlaneX, PlaneY, PlaneZ)
            CollPlanes.Add(PlaItmScanned)
        End If

        MathToolbox = New MathToolbox
        Point3D = New Point3D

        Dim UnitVector As PWIMATHBOXLib.UnitVector3D

        UnitVector = New PWIMATHBOXLib.UnitVector3D

        ' Each pass builds the cylinder that runs from row iCount to row iCount + 1.
        For iCount As Integer = 0 To ListISO.Items.Count - 2
            SetProgress(PgsBar.Value + 1, Lang_PWI_CreateCylindreNN.Replace("<Name1>", iCount + 1).Replace("<Name2>", iCount + 2))

            AxisX = dblConvert(ListISO.Items(iCount).SubItems(1).Text)
            AxisY = dblConvert(ListISO.Items(iCount).SubItems(2).Text)
            AxisZ = dblConvert(ListISO.Items(iCount).SubItems(3).Text)

            'Set the value of the offset in the first tube.
            Dim dFirstOffset As Double = 0.0

            ' The first cylinder starts exactly at row 0 with offset 0. Each later cylinder starts
            ' away from its start row by that row's column-8 value.
            If iCount >= 1 Then
                dFirstOffset = dblConvert(ListISO.Items(iCount).SubItems(8).Text)
                dOffset = dblConvert(ListISO.Items(iCount).SubItems(9).Text)
            End If

            PlaneX = dblConvert(ListISO.Items(iCount + 1).SubItems(1).Text)
            PlaneY = dblConvert(ListISO.Items(iCount + 1).SubItems(2).Text)
            PlaneZ = dblConvert(ListISO.Items(iCount + 1).SubItems(3).Text)

            Dim LastOffset As Double = 0.0

            ' Only the last cylinder ends exactly at the final row. The others stop short by the
            ' column-8 value of their end row, so one column-8 value trims both cylinders that
            ' meet at that row.
            If iCount < ListISO.Items.Count - 2 Then
                LastOffset = dblConvert(ListISO.Items(iCount + 1).SubItems(8).Text)
            End If

            ' Identical consecutive points give a zero direction, so the document is closed
            ' without saving and Nothing is returned. Callers must check for Nothing before using
            ' the list.
            If PlaneX = AxisX And PlaneY = AxisY And PlaneZ = AxisZ Then

                MessageBox.Show("Endpoints cannot be the same, closing document", _
                "Data Input Error", MessageBoxButtons.OK)
                Try
                    DOC.Close(False, "")
                    DOC = Nothing
                Catch ex As Exception
                    MessageBox.Show("Error " & ex.Message)
                End Try
                CreateSylaDorSession = Nothing
                Exit Function
            End If
            ' Both offsets are applied along UnitVector's I, J, K components. Example: from
            ' (0,0,0) to (100,0,0) with start offset 10, end offset 20 and I, J, K of (1,0,0), the
            ' cylinder runs from (10,0,0) to (80,0,0).
            UnitVector.SetCoordinates(PlaneX - AxisX, PlaneY - AxisY, PlaneZ - AxisZ)

            DepX = AxisX + UnitVector.I * dFirstOffset
            DepY = AxisY + UnitVector.J * dFirstOffset
            DepZ = AxisZ + UnitVector.K * dFirstOffset

            ArrX = PlaneX - UnitVector.I * LastOffset
            ArrY = PlaneY - UnitVector.J * LastOffset
            ArrZ = PlaneZ - UnitVector.K * LastOffset

            ' The radius comes from column 4 of the segment's end row.
            CylRad = dblConvert(ListISO.Items(iCount + 1).SubItems(4).Text)

            ' CylLen takes the tube diameter text. If dblConvert throws, 1.0 is used instead.
            Try
                CylLen = dblConvert(TxtDiamTube.Text)
            Catch ex As Exception
                CylLen = 1.0
            End Try

            ' Probed and scanned cylinders are stored in CollCylinders as different types. For
            ' that reason the point loop below casts to Feat_Cylinder or LaserScannedCylinder
            ' according to this same flag.
            If Not blnScanned Then
                CylItm = CreateFeatCylinder(GROUP, Lang_PWI_CylindreNN.Replace("<Name1>", iCount + 1).Replace("<Name2>", iCount + 2), DepX, DepY, DepZ, ArrX, ArrY, ArrZ, CylLen, CylRad)
                CollCylinders.Add(CylItm)
            Else
                CylItmScanned = CreateFeatCylinderScanned(GROUP, Lang_PWI_CylindreNN.Replace("<Name1>", iCount + 1).Replace("<Name2>", iCount + 2), DepX, DepY, DepZ, ArrX, ArrY, ArrZ, CylLen, CylRad)
                CollCylinders.Add(CylItmScanned)
            End If

        Next

        SetProgress(PgsBar.Value + 1, Lang_PWI_CreatePlaneEnd)

        ' The end plane mirrors the start plane: the last row is passed first and the row before
        ' it second.
        AxisX = dblConvert(ListISO.Items(ListISO.Items.Count - 2).SubItems(1).Text)
        AxisY = dblConvert(ListISO.Items(ListISO.Items.Count - 2).SubItems(2).Text)
        AxisZ = dblConvert(ListISO.Items(ListISO.Items.Count - 2).SubItems(3).Text)

        PlaneX = dblConvert(ListISO.Items(ListISO.Items.Count - 1).SubItems(1).Text)
        PlaneY = dblConvert(ListISO.Items(ListISO.Items.Count - 1).SubItems(2).Text)
        PlaneZ = dblConvert(ListISO.Items(ListISO.Items.Count - 1).SubItems(3).Text)

        If Not blnScanned Then
            PlaItmProbed = CreatePlaneProbed(GROUP, Lang_PWI_PlaneEnd, PlaneX, PlaneY, PlaneZ, AxisX, AxisY, AxisZ)
            CollPlanes.Add(PlaItmProbed)
        Else
            PlaItmScanned = CreatePlaneScanPatch(GROUP, Lang_PWI_PlaneEnd, PlaneX, PlaneY, PlaneZ, AxisX, AxisY, AxisZ)
            CollPlanes.Add(PlaItmScanned)
        End If

        ' Create the points
        SetProgress(PgsBar.Value + 1, Lang_PWI_CreatePoint.Replace("<Name>", "1"))

        AxisX = dblConvert(ListISO.Items(0).SubItems(1).Text)
        AxisY = dblConvert(ListISO.Items(0).SubItems(2).Text)
        AxisZ = dblConvert(ListISO.Items(0).SubItems(3).Text)

        ' Point 1 is where the start plane meets the first cylinder's axis, with row 0 as its
        ' nominal. Collection items are 1-based, so Item(1) is the first plane and the first
        ' cylinder.
        PtItmLine = CreatePointInterPlaneLine(GROUP, Lang_PWI_PointN.Replace("<Name>", "1"), CollPlanes.Item(1).FeaturePlane, CollCylinders.Item(1).FeatureAxis, AxisX, AxisY, AxisZ, Nothing)

        ListOfFeatures.Add(PtItmLine.FeaturePoint)

        ' Middle point iCount + 1 is the intersection of the axes of cylinders iCount and iCount +
        ' 1, the two segments that meet at row iCount. Example: with four rows there are three
        ' cylinders; point 2 comes from cylinders 1 and 2, and point 3 from cylinders 2 and 3.
        For iCount As Integer = 1 To ListISO.Items.Count - 2

            SetProgress(PgsBar.Value + 1, Lang_PWI_CreatePoint.Replace("<Name>", iCount + 1))

            AxisX = dblConvert(ListISO.Items(iCount).SubItems(1).Text)
            AxisY = dblConvert(ListISO.Items(iCount).SubItems(2).Text)
            AxisZ = dblConvert(ListISO.Items(iCount).SubItems(3).Text)

            If Not blnScanned Then
                PtItm = CreatePointInter2Lines3D(GROUP, Lang_PWI_PointN.Replace("<Name>", iCount + 1), CType(CollCylinders.Item(iCount), SylaDor.Feat_Cylinder).FeatureAxis, CType(CollCylinders.Item(iCount + 1), SylaDor.Feat_Cylinder).FeatureAxis, AxisX, AxisY, AxisZ, Nothing)
            Else
                PtItm = CreatePointInter2Lines3D(GROUP, Lang_PWI_PointN.Replace("<Name>", iCount + 1), CType(CollCylinders.Item(iCount), LaserScannedCylinder).FeatureAxis, CType(CollCylinders.Item(iCount + 1), LaserScannedCylinder).FeatureAxis, AxisX, AxisY, AxisZ, Nothing)
            End If

            ListOfFeatures.Add(PtItm.FeaturePoint)

        Next

        SetProgress(PgsBar.Value + 1, Lang_PWI_CreatePoint.Replace("<Name>", ListISO.Items.Count))

        AxisX = dblConvert(ListISO.Items(ListISO.Items.Count - 1).SubItems(1).Text)
        AxisY = dblConvert(ListISO.Items(ListISO.Items.Count - 1).SubItems(2).Text)
        AxisZ = dblConvert(ListISO.Items(ListISO.Items.Count - 1).SubItems(3).Text)

        ' The last point is where the end plane (the last item in CollPlanes) meets the last
        ' cylinder's axis, with the final row as nominal. This gives one point per row in total.
        PtItmLine = CreatePointInterPlaneLine(GROUP, Lang_PWI_PointN.Replace("<Name>", ListISO.Items.Count), CollPlanes.Item(CollPlanes.Count).FeaturePlane, CollCylinders.Item(CollCylinders.Count).FeatureAxis, AxisX, AxisY, AxisZ, Nothing)

        ListOfFeatures.Add(PtItmLine.FeaturePoint)

        Return ListOfFeatures
    End Function

    ''' <summary>
    ''' Returns the form to its empty state. It clears the pair dictionary, the name lists, the
    ''' table, the results and the computed lengths, and resets the inputs to zero and re-enables
    ''' them. It also disables the create panel and the tree button until a table is built or
    ''' loaded.
    ''' </summary>
    Private Sub NewForm()
        dictPairOfItems.Clear()

        sPointsNames = New ArrayList
        sCylinderNames = New ArrayList

        ButSave.Enabled = True
        TxtNomTube.Text = ""
        TxtCodeArticle.Text = ""
        TxtIndice.Text = ""
        TxtDiamTube.Text = "0"
        TxtNbLongueursDroites.Text = "0"
        TxtRayonConstant.Text = "0"
        TxtNbLongueursDroites.Enabled = True
        TxtRayonConstant.Enabled = True
        TxtDiamTube.Enabled = True
        PnlCreate.Enabled = False
        ListISO.Items.Clear()
        ListResult.Items.Clear()
        TxtPtoPLength_M.Text = "..."
        TxtPtoPLength.Text = "..."
        TxtUnwrapLength.Text = "..."
        TxtUnwrapLength_M.Text = "..."
        dCombinedRad = 0.0
        ' The default coordinates are written with the separator held in sDecimalSeparator, so
        ' they match the form's number format.
        If sDecimalSeparator = "." Then
            TxtX.Text = "0.00"
            TxtY.Text = "0.00"
            TxtZ.Text = "0.00"
        Else
            TxtX.Text = "0,00"
            TxtY.Text = "0,00"
            TxtZ.Text = "0,00"
        End If
        TxtRayon.Text = "0"
        ButCreateSylaDorTree.Enabled = False
        ButCreerTable.Enabled = True
        TxtUnwrapLength.Text = "..."
        TxtPtoPLength_M.Text = "..."
        SetProgress(0, "...")
        iNumberOfCylinders = 0

        TxtDiamTube.Text = CStr(0)
    End Sub

    ''' <summary>
    ''' Lets the user pick a file, starting in the Sample folder under the startup path, and
    ''' dispatches on its type. A ".tubx" extension in any letter case goes to the XML loader. Any
    ''' other file is read as text whose first line carries the version. Any exception raised here
    ''' or passed up from a loader shows an input error, resets the form with NewForm and clears the
    ''' title.
    ''' </summary>
    Private Sub LoadDataFromFile()

        Try
            OpenFileDialog.InitialDirectory = System.Windows.Forms.Application.StartupPath & "\Sample"

            If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim sFilePath As String = OpenFileDialog.FileName
                If System.IO.Path.GetExtension(sFilePath).ToLower = ".tubx" Then
                    LoadDataFromFileVersionXML3000(sFilePath)
                Else
                    Dim PtrFichier As StreamReader

                    ' Only the first line is read before the reader is closed; the text loader
                    ' reopens the file from the start. Example: "FileVersion=2000" becomes 2000
                    ' once the prefix is removed. An empty file gives no line, so Replace throws
                    ' and the outer handler resets the form.
                    PtrFichier = New StreamReader(sFilePath)
                    '          Version control:
                    Dim sVersionCtl As String = PtrFichier.ReadLine
                    PtrFichier.Close()

                    Dim dVersion As Double

                    dVersion = dblConvert(sVersionCtl.Replace("FileVersion=", ""))

                    ' Versions below 2000 get a warning and leave the table untouched. Any other
                    ' value goes to the text loader.
                    If dVersion < 2000 Then
                        'Too old, display error message:
                        MessageBox.Show(Lang_Msg_InputDataError, _
                            Lang_Msg_Error2, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        If dVersion >= 2000 Then
                            'This version is ok:
                            LoadDataFromFileVersion2000(sFilePath)
                        Else
                            'This version number is not supported:
                            MessageBox.Show(Lang_Msg_InputDataError, _
                                Lang_Msg_Error2, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If
                End If

                ' The title takes the file name even after the XML loader has reported an error,
                ' because that loader catches its own exceptions.
                SetMyTitle(System.IO.Path.GetFileNameWithoutExtension(sFilePath), False)
            End If

        Catch ex As Exception
            MessageBox.Show(Lang_Msg_InputDataError, Lang_Msg_Error2, _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            NewForm()
            SetMyTitle("", False)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a ".tubx" file through clsXmlDOM with the given root name. The header text boxes come
    ''' from named elements, and the Points element's NUMBER attribute gives how many elements P1,
    ''' P2, ... are read. Each point becomes a row with the name, X, Y, Z, three empty columns, R in
    ''' column 7 and two empty columns, the same layout as the text loader. A failure while reading
    ''' is reported here and not passed on, so rows read before it stay in the table.
    ''' </summary>
    Private Sub LoadDataFromFileVersionXML3000(ByVal FilePath As String)
        'Version: XML files with extension ".tubx" 

        Dim XmlDOM As clsXmlDOM = New clsXmlDOM(FilePath, "VeltelioTubing")

        ButCreerTable.Enabled = False
        ListISO.Items.Clear()
        Try
            TxtNomTube.Text = XmlDOM.Read("Reference")
            TxtCodeArticle.Text = XmlDOM.Read("Code")
            TxtIndice.Text = XmlDOM.Read("Index")
            TxtDiamTube.Text = XmlDOM.Read("TubeDiameter")
            TxtNbLongueursDroites.Text = XmlDOM.Read("TubeNumber")
            TxtRayonConstant.Text = XmlDOM.Read("TubeRadius")

            Dim iPointNb As Integer = XmlDOM.ReadAttribute("Points", "NUMBER")

            For iIndex As Integer = 1 To iPointNb
                Dim li As ListViewItem

                li = ListISO.Items.Add(XmlDOM.ReadAttribute("Points/P" & iIndex, "NAME"))
                li.SubItems.Add(XmlDOM.ReadAttribute("Points/P" & iIndex, "X"))
                li.SubItems.Add(XmlDOM.ReadAttribute("Points/P" & iIndex, "Y"))
                li.SubItems.Add(XmlDOM.ReadAttribute("Points/P" & iIndex, "Z"))
                li.SubItems.Add("")
                li.SubItems.Add("")
                li.SubItems.Add("")
                li.SubItems.Add(XmlDOM.ReadAttribute("Points/P" & iIndex, "R"))
                li.SubItems.Add("")
                li.SubItems.Add("")
            Next

            ' Once the rows are in, the table's shape is fixed: the length-count and radius inputs
            ' are locked and the create panel and tree button are enabled. ListISO_MouseUp is then
            ' called with Nothing arguments, before CalculateValues works on the rows.
            PnlCreate.Enabled = True
            TxtNbLongueursDroites.Enabled = False
            TxtRayonConstant.Enabled = False
            ButCreateSylaDorTree.Enabled = True
            ListISO_MouseUp(Nothing, Nothing)
            CalculateValues(ListISO, 1, 4, True)

        Catch ex As Exception
            MessageBox.Show(Lang_Msg_InputDataError & vbCrLf & Lang_Msg_Error2 & "= " & ex.Message, _
                            Lang_Msg_Error2, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LoadDataFromFileVersion2000(ByVal FilePath As String)
        'Version: Text files with extension ".xtr" 

        Dim TextLine As String = ""
        ' TextLineNb is a Short, so a file longer than 32767 lines overflows it and the load
        ' fails.
        Dim TextLineNb As Short = 0

        ButCreerTable.Enabled = False
        ListISO.Items.Clear()

        '          Open file
        Dim PtrFichier As StreamReader

        PtrFichier = New StreamReader(FilePath)

        Try
        Do While Not PtrFichier.EndOfStream
            TextLineNb += 1

            TextLine = PtrFichier.ReadLine

            Select Case TextLineNb
                Case 2
                    TxtNomTube.Text = TextLine

                Case 3
                    TxtCodeArticle.Text = TextLine

                Case 4
                    TxtIndice.Text = TextLine

                Case 5
                    TxtDiamTube.Text = TextLine

                Case 6
                    TxtNbLongueursDroites.Text = TextLine

                Case 7
                    TxtRayonConstant.Text = TextLine

                Case 1
                    '1ere ligne = FileVersion=2000

                Case 8
                    '1ere ligne vide

                Case 9
                    '2em ligne vide

                Case 10
                    '3em ligne vide

                Case Else
                    Dim sCut() As String
                    Dim li As ListViewItem

                    ' Example: "P3;120,5;0;45;30" gives name "P3", X "120,5", Y "0", Z "45", and R
                    ' "30" in column 7. A point line with fewer than five fields, including a
                    ' blank line, makes the sCut indexing throw.
                    sCut = TextLine.Split(";".ToCharArray)

                    li = ListISO.Items.Add(sCut(0))
                    li.SubItems.Add(sCut(1))
                    li.SubItems.Add(sCut(2))
                    li.SubItems.Add(sCut(3))
                    li.SubItems.Add("")
                    li.SubItems.Add("")
                    li.SubItems.Add("")
                    li.SubItems.Add(sCut(4))
                    li.SubItems.Add("")
                    li.SubItems.Add("")
            End Select
        Loop

        Finally
            PtrFichier.Close()
        End Try

        ' These are the same final steps as in the XML loader. They run only if every line was
        ' read without an exception.
        PnlCreate.Enabled = True
        TxtNbLongueursDroites.Enabled = False
        TxtRayonConstant.Enabled = False
        ButCreateSylaDorTree.Enabled = True
        ListISO_MouseUp(Nothing, Nothing)
        CalculateValues(ListISO, 1, 4, True)
    End Sub

End Class
