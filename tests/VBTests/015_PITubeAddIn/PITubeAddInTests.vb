Imports System.Linq
Imports Microsoft.Win32
Imports PSAddinManager
Imports PWICOMMANDBARSLib
Imports SylaDor

Namespace AddIns

''' <summary>
''' Each test connects the tube add-in through AddInHost and presses its bar buttons by caption. The
''' forms each button shows are filled in through WhileShown, and the document items they build are
''' then checked.
''' </summary>
Public Class PITubeAddInTests

    Private ReadOnly app As ApplicationClass = ApplicationClass.Instance

    Public Sub New()
        ' xUnit makes a new instance for each test, so this reset runs before every test. The
        ' refusal test depends on it: it expects no protocol name and no bars left over from an
        ' earlier test.
        ApplicationClass.ResetForTest()
    End Sub

    ''' <summary>Connects the add-in behind its protocol check: the test's own call sets the protocol name.</summary>
    Private Shared Function Connected() As AddInHost
        ' The name holds "RDS", which passes the add-in's protocol check. Connect is asserted to
        ' succeed, so a refusal fails the test at once.
        ApplicationClass.SetProtocolNameForTest("RDS Arm")
        Dim host As New AddInHost(New PITubeAddIn.PIConnector)
        Assert.True(host.Connect())
        Return host
    End Function

    Private Shared Function Names(ByVal group As Object) As String()
        ' The group is late-bound, so its items are read through Object. Names keep the sequence
        ' order, and repeated names are kept.
        Return CType(group.SequenceItems, IEnumerable).Cast(Of Object).Select(Function(i) CStr(i.Name)).ToArray()
    End Function

    <Fact>
    Public Sub Connect_AddsTheBarWithFiveButtonsOnce_AndDisconnectRemovesThem()
        ' The first host is dropped. Single below would throw if a second Connect had added a
        ' second "TubeAddin" bar.
        Connected()
        Dim host As AddInHost = Connected()
        Dim bar As CommandBarClass = AddInHost.CommandBars.Bars.Single(Function(b) b.Name = "TubeAddin")
        Assert.Equal({"SVSwitch", "RoundTube", "SquareTube", "TubeRoute", "FeatGen"}, bar.Controls.Cast(Of CommandBarButtonClass).Select(Function(c) c.Caption))
        Assert.Equal(PWICommandBarPosition.pwiBarTop, bar.Position)
        ' The registered command methods match the button captions one for one and in the same
        ' order.
        Assert.Equal({"SVSwitch", "RoundTube", "SquareTube", "TubeRoute", "FeatGen"}, host.Manager.Commands.Select(Function(c) c.MethodName))

        host.Disconnect()
        ' Disconnect leaves the bar object marked deleted with no controls, rather than just
        ' hiding it.
        Assert.True(bar.Deleted)
        Assert.Equal(0, bar.Controls.Count)
    End Sub

    <Fact>
    Public Sub Connect_NeedsRdsOrGdsInTheProtocolName_ElseRefusesWithItsMessage()
        Dim messages As New List(Of String)
        Dim refused As Boolean
        ' No protocol name is set after the reset, so Connect refuses. The handler records the one
        ' message box and closes it; without that, Connect would not return.
        WhileShown(Sub() refused = Not New AddInHost(New PITubeAddIn.PIConnector).Connect(), Sub(f)
                                                                                                 messages.Add(Message(f))
                                                                                                 f.Close()
                                                                                             End Sub)
        Assert.True(refused)
        Assert.Contains("PRODUCTS ONLY", Assert.Single(messages))
        Assert.Empty(AddInHost.CommandBars.Bars)

        ' A lower-case "gds" name is accepted, so the check does not depend on case.
        ApplicationClass.SetProtocolNameForTest("gds laser")
        Assert.True(New AddInHost(New PITubeAddIn.PIConnector).Connect())
    End Sub

    <Fact>
    Public Sub SVSwitch_OpensANewDocumentWithTheFileAsCadAndAlignment_AndStartsMeasuring()
        ' The part file gives a part number, millimetre units and two route rows of four numbers.
        Dim sv As String = Path.Combine(NewFolder(), "0.$$$")
        File.WriteAllLines(sv, {"$pnum TUBE42-01", "$unit MM", "$mxyz 2", "0 0 0 0", "100 0 0 0"})
        ' With a stored part path, SVSwitch reads that file directly and shows no window, which is
        ' why no WhileShown is needed below.
        Registry.SetValue("HKEY_CURRENT_USER\SVSwitch\PathInfo", "PartPath", sv)
        Connected()

        AddInHost.Press("SVSwitch")

        Dim doc As Document = app.ActiveDocument
        Assert.Equal(PWIMATHBOXLib.PWI_Units.units_MILLIMETRES, doc.Units)
        Assert.Equal(sv, doc.CADFiles(1).Filename)
        Assert.Equal(PWI_EntityItemType.pwi_alg_FromFile_, doc.SequenceItems(1).ItemType)
        Assert.True(doc.ConnectedState)
        Assert.Equal({35005}, ApplicationClass.ExecutedCommands)
    End Sub

    <Fact>
    Public Sub SVSwitch_WithNoStoredPath_AsksForTheFileAndStoresIt()
        Dim sv As String = Path.Combine(NewFolder(), "0.$$$")
        File.WriteAllLines(sv, {"$unit INCH"})
        ' CreateSubKey makes sure the key exists. DeleteValue with False does not throw when the
        ' value is already absent, so the add-in finds no stored path.
        Registry.CurrentUser.CreateSubKey("SVSwitch\PathInfo").DeleteValue("PartPath", False)
        Connected()

        ' The add-in asks for the file through frmAppSettings; the path is typed there and
        ' confirmed. Any other window is closed, so the step cannot block.
        WhileShown(Sub() AddInHost.Press("SVSwitch"), Sub(f)
                                                          If TypeOf f Is PITubeAddIn.frmAppSettings Then
                                                              Ctl(Of TextBox)(f, "txtPartPath").Text = sv
                                                              Press(f, "OK_Button")
                                                          Else
                                                              f.Close()
                                                          End If
                                                      End Sub)

        ' The chosen path is written back to the registry, so a later press would not ask again.
        Assert.Equal(sv, Registry.GetValue("HKEY_CURRENT_USER\SVSwitch\PathInfo", "PartPath", Nothing))
        Assert.Equal(PWIMATHBOXLib.PWI_Units.units_INCHES, app.ActiveDocument.Units)
    End Sub

    ''' <summary>Presses RoundTube and builds with the given counts in millimetres.</summary>
    Private Shared Sub BuildRound(ByVal straights As String, ByVal circles As String)
        WhileShown(Sub() AddInHost.Press("RoundTube"), Sub(f)
                                                           Ctl(Of TextBox)(f, "txtNoStraights").Text = straights
                                                           Ctl(Of TextBox)(f, "txtNoCirs").Text = circles
                                                           ' Zero slots, so only straights and circles are
                                                           ' built.
                                                           Ctl(Of TextBox)(f, "txtNoSlts").Text = "0"
                                                           Ctl(Of RadioButton)(f, "optMM").Checked = True
                                                           Press(f, "cmdBuild")
                                                       End Sub)
    End Sub

    <Fact>
    Public Sub RoundTube_BuildsCylindersLinkedByBendPoints_AndACircleOnItsPlane()
        Dim doc As Document = app.Documents.Add()
        ' The document starts in inches. The millimetre option chosen in the form switches it, as
        ' the last assertion shows.
        doc.Units = PWIMATHBOXLib.PWI_Units.units_INCHES
        Connected()

        BuildRound("3", "1")

        Dim grp As Object = doc.SequenceItems("Tube Geometry")
        ' End points are built from a cylinder and an end plane. Bend points between straights
        ' take two cylinder lines, and each circle gets its own plane just before it.
        Assert.Equal({"Point-1", "A-End", "Cyl-1", "Point-2", "Cyl-2", "Point-3", "Cyl-3", "B-End", "Point-4", "Circle-1 Plane", "Circle-1"}, Names(grp))
        Assert.Equal("Cyl-1", grp.SequenceItems("Point-1").ReferenceLine.Feature.Name)
        Assert.Equal("A-End", grp.SequenceItems("Point-1").ReferencePlane.Feature.Name)
        Assert.Equal("Cyl-2", grp.SequenceItems("Point-3").ReferenceLine1.Feature.Name)
        Assert.Equal("Cyl-3", grp.SequenceItems("Point-3").ReferenceLine2.Feature.Name)
        Assert.Equal("Cyl-3", grp.SequenceItems("Point-4").ReferenceLine.Feature.Name)
        Assert.Equal("Circle-1 Plane", grp.SequenceItems("Circle-1").ReferencePlane.Feature.Name)
        Assert.Equal(PWIMATHBOXLib.PWI_Units.units_MILLIMETRES, doc.Units)
    End Sub

    <Fact>
    Public Sub RoundTube_WithOneStraight_MeasuresTheLengthBetweenItsEndPoints()
        Dim doc As Document = app.Documents.Add()
        Connected()

        BuildRound("1", "0")

        Dim grp As Object = doc.SequenceItems("Tube Geometry")
        ' With one straight, "A-End" and "B-End" each appear twice and "Tube Length" follows.
        ' Because names repeat, the length's references are checked by position.
        Assert.Equal({"A-End", "Cyl-1", "B-End", "A-End", "B-End", "Tube Length"}, Names(grp))
        Dim length As Object = grp.SequenceItems("Tube Length")
        Assert.Same(grp.SequenceItems(4).FeaturePoint, length.ReferencePoint1.Feature)
        Assert.Same(grp.SequenceItems(5).FeaturePoint, length.ReferencePoint2.Feature)
    End Sub

    <Fact>
    Public Sub SquareTube_BuildsCentreLinesFromHalfSizeOffsets_AndLinksEachCornerToItsTwoLines()
        Dim doc As Document = app.Documents.Add()
        Connected()

        Dim sBox As String = Nothing
        WhileShown(Sub() AddInHost.Press("SquareTube"), Sub(f)
                                                            ' The message box opens inside the first cmdBuildIt
                                                            ' press, while the form's own handler is still
                                                            ' running. WhileShown posts each handler, so this
                                                            ' one answers OK and lets that press return.
                                                            If f.GetType().Name = "MessageBoxForm" Then
                                                                sBox = Message(f)
                                                                Press(f, "OK")
                                                                Return
                                                            End If
                                                            Ctl(Of TextBox)(f, "txtNoStraights").Text = "3"
                                                            ' A size that is not a number is turned back with the message, and the form stays.
                                                            Ctl(Of TextBox)(f, "txtDim1").Text = "3O"
                                                            Ctl(Of TextBox)(f, "txtDim2").Text = "50"
                                                            Ctl(Of RadioButton)(f, "optMetric").Checked = True
                                                            Press(f, "cmdBuildIt")
                                                            Ctl(Of TextBox)(f, "txtDim1").Text = "30"
                                                            Press(f, "cmdBuildIt")
                                                        End Sub)
        Assert.Equal("Enter the dimensions of the tube", sBox)

        Dim grp As Object = doc.SequenceItems(1)
        ' Sizes 30 and 50 give half-size offsets: 50 gives -25 for CL1 and 30 gives -15 for CL2.
        ' The same -25 holds on the third straight.
        Assert.Equal(-25.0, CDbl(grp.SequenceItems("S1-CL1").ParameterDistance.Value))
        Assert.Equal(-15.0, CDbl(grp.SequenceItems("S1-CL2").ParameterDistance.Value))
        Assert.Equal(-25.0, CDbl(grp.SequenceItems("S3 -CL1").ParameterDistance.Value))
        Assert.Equal("S1 SMALL", grp.SequenceItems("S1-CL1").ReferencePlane.Feature.Name)
        Assert.Equal("ST 1", grp.SequenceItems("A END").ReferenceLine.Feature.Name)
        Assert.Equal("ST 3", grp.SequenceItems("B END").ReferenceLine.Feature.Name)
        ' Each corner INT n links straight n and straight n+1, in that order.
        Assert.Equal({"ST 1", "ST 2"}, {grp.SequenceItems("INT 1").Links(1).Feature.Name, grp.SequenceItems("INT 1").Links(2).Feature.Name})
        Assert.Equal({"ST 2", "ST 3"}, {grp.SequenceItems("INT 2").Links(1).Feature.Name, grp.SequenceItems("INT 2").Links(2).Feature.Name})
        Assert.Equal(PWIMATHBOXLib.PWI_Units.units_MILLIMETRES, doc.Units)
    End Sub

    ''' <summary>
    ''' Presses TubeRoute with a parts folder stored and fills the form; onMessage answers the other windows.
    ''' With browseTo, that folder is chosen through Browse first. Returns the file written.
    ''' </summary>
    Private Shared Function Route(ByVal nominal As Boolean, Optional ByVal onMessage As Action(Of Form) = Nothing, Optional ByVal browseTo As String = Nothing) As String
        Dim folder As String = NewFolder()
        ' The stored folder is where the route file goes unless Browse picks another.
        Registry.SetValue("HKEY_CURRENT_USER\TubeRoutetool", "PartPath", folder)
        WhileShown(Sub() AddInHost.Press("TubeRoute"), Sub(f)
                                                           ' Any window other than the route form goes to
                                                           ' onMessage, so onMessage may be Nothing only when
                                                           ' no other window opens.
                                                           If Not TypeOf f Is PITubeAddIn.frmTubeRoute Then
                                                               onMessage(f)
                                                               Return
                                                           End If
                                                           Ctl(Of RadioButton)(f, If(nominal, "optNomPts", "optUseMeasured")).Checked = True
                                                           Ctl(Of TextBox)(f, "txtTubeDia").Text = "25.4"
                                                           Ctl(Of TextBox)(f, "txtBendRad").Text = "50"
                                                           Ctl(Of TextBox)(f, "txtPartName").Text = "TUBE42"
                                                           If browseTo IsNot Nothing Then
                                                               ' The dialog is reached as a non-public property.
                                                               ' Its SelectedPath is preset so Browse settles on
                                                               ' browseTo.
                                                               Dim dialog = f.GetType().GetProperty("FolderBrowserDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                               CType(dialog.GetValue(f), FolderBrowserDialog).SelectedPath = browseTo
                                                               Press(f, "cmdBrowse")
                                                           End If
                                                           Press(f, "OK_Button")
                                                       End Sub)
        ' The written file is named after the part name with the .$$$ extension. It sits in the
        ' browsed folder when one was given, else in the stored folder.
        Return File.ReadAllText(Path.Combine(If(browseTo, folder), "TUBE42.$$$"))
    End Function

    <Fact>
    Public Sub TubeRoute_WritesThePointsWithTheBendRadiusOnInnerRows_AndTheTubeVariables()
        OpenDocument("units millimetres", "group pwi_grp_GeometricGroup_ ""Tube Points""",
                     "item pwi_ent_NominalPoint_ ""P1""", "parameter Point 0 0 0",
                     "item pwi_ent_NominalPoint_ ""P2""", "parameter Point 100 0 0",
                     "item pwi_ent_NominalPoint_ ""P3""", "parameter Point 100 150 0", "end")
        Connected()

        Dim text As String = Route(True)

        ' Millimetres give "$Unit M". Each row is X Y Z and a bend radius to eight decimals: the
        ' end rows get 0 and the inner row gets 50. The tube diameter is repeated for the three
        ' diameter variables.
        Assert.Equal(vbCrLf & "$Pnum TUBE42" & vbCrLf & vbCrLf & "$Unit M" & vbCrLf & vbCrLf & "$mxyz 3" & vbCrLf &
                     "0.00000000 0.00000000 0.00000000 0.00000000" & vbCrLf &
                     "100.00000000 0.00000000 0.00000000 50.00000000" & vbCrLf &
                     "100.00000000 150.00000000 0.00000000 0.00000000" & vbCrLf & vbCrLf &
                     "$pvar 4" & vbCrLf & "PRBR 50" & vbCrLf & "TBDI 25.4" & vbCrLf & "AEDI 25.4" & vbCrLf & "BEDI 25.4" & vbCrLf, text)

        ' A bend radius that is not a number is turned back with the message, as an empty one is.
        Dim sBox As String = Nothing
        WhileShown(Sub() AddInHost.Press("TubeRoute"), Sub(f)
                                                           If Not TypeOf f Is PITubeAddIn.frmTubeRoute Then
                                                               sBox = Message(f)
                                                               Press(f, "OK")
                                                               Return
                                                           End If
                                                           Ctl(Of TextBox)(f, "txtTubeDia").Text = "25.4"
                                                           ' The letter O makes the bend radius not a number,
                                                           ' so the form answers with a message box instead of
                                                           ' writing.
                                                           Ctl(Of TextBox)(f, "txtBendRad").Text = "5O"
                                                           Ctl(Of TextBox)(f, "txtPartName").Text = "TUBE43"
                                                           Press(f, "OK_Button")
                                                       End Sub)
        Assert.Equal("Input the Bend Radius", sBox)
    End Sub

    <Fact>
    Public Sub TubeRoute_MeasuredMode_TakesTheNominalOfAnUnmeasuredPointOnce_WhenTheUserAgrees()
        ' P2 has only a nominal point; P1 and P3 are measured.
        OpenDocument("units inches", "group pwi_grp_GeometricGroup_ ""Tube Points""",
                     "item pwi_ent_Point_Inter2Lines3D_ ""P1""", "nominal Point 0 0 0", "measured Point 0.5 0 0",
                     "item pwi_ent_Point_Inter2Lines3D_ ""P2""", "nominal Point 10 0 0",
                     "item pwi_ent_Point_Inter2Lines3D_ ""P3""", "nominal Point 10 20 0", "measured Point 10 20.5 0", "end")
        Connected()
        Dim asked As Integer = 0

        Dim text As String = Route(False, Sub(f)
                                              asked += 1
                                              Press(f, "Yes")
                                          End Sub)

        ' Only the one unmeasured point leads to a question.
        Assert.Equal(1, asked)
        ' In inches the unit line is "$Unit I". P1 and P3 take their measured values (0.5 and
        ' 20.5), P2 its nominal 10 0 0, and the inner row still carries the bend radius 50.
        Assert.Contains("$Unit I" & vbCrLf & vbCrLf & "$mxyz 3" & vbCrLf &
                        "0.50000000 0.00000000 0.00000000 0.00000000" & vbCrLf &
                        "10.00000000 0.00000000 0.00000000 50.00000000" & vbCrLf &
                        "10.00000000 20.50000000 0.00000000 0.00000000" & vbCrLf & vbCrLf, text)
    End Sub

    <Fact>
    Public Sub TubeRoute_WritesIntoTheFolderChosenWithBrowse()
        OpenDocument("group pwi_grp_GeometricGroup_ ""Tube Points""", "item pwi_ent_NominalPoint_ ""P1""", "parameter Point 1 2 3", "end")
        Connected()

        ' The other window that opens is answered with OK. The route is written into the new
        ' folder chosen through Browse.
        Dim text As String = Route(True, Sub(f) Press(f, "OK"), NewFolder())

        ' A single point is an end row, so its bend radius is 0.
        Assert.Contains("$mxyz 1" & vbCrLf & "1.00000000 2.00000000 3.00000000 0.00000000" & vbCrLf, text)
    End Sub

    <Fact>
    Public Sub FeatGen_BuildsFeaturesOnTheirOwnPlanesInANewGroup_ThenMoreOnOneSharedPlaneInTheSameGroup()
        Dim doc As Document = app.Documents.Add()
        Connected()

        WhileShown(Sub() AddInHost.Press("FeatGen"), Sub(f)
                                                         Ctl(Of TextBox)(f, "txtNumberOf").Text = "2"
                                                         ' Index 0 builds circles and index 4 builds slots,
                                                         ' as the item types checked below show.
                                                         Ctl(Of ListBox)(f, "lstFeatures").SelectedIndex = 0
                                                         Ctl(Of RadioButton)(f, "optOwnPln").Checked = True
                                                         ' A new group is named from the count and the
                                                         ' feature ("2 Circles"). The second build adds to
                                                         ' that same group.
                                                         Ctl(Of RadioButton)(f, "optNewGrp").Checked = True
                                                         Press(f, "cmdBuildIt")
                                                         Ctl(Of ListBox)(f, "lstFeatures").SelectedIndex = 4
                                                         Ctl(Of RadioButton)(f, "optSamePln").Checked = True
                                                         Ctl(Of RadioButton)(f, "optSameGrp").Checked = True
                                                         Press(f, "cmdBuildIt")
                                                         Press(f, "cmdExit")
                                                     End Sub)

        Dim grp As Object = doc.SequenceItems("2 Circles")
        Dim items As Object() = CType(grp.SequenceItems, IEnumerable).Cast(Of Object).ToArray()
        Dim types = items.Select(Function(i) CType(i.ItemType, PWI_EntityItemType)).ToArray()
        ' The first build gives each circle its own plane, so plane and circle alternate. The
        ' second build makes one plane followed by both slots.
        Assert.Equal({PWI_EntityItemType.pwi_ent_Plane_Probed_, PWI_EntityItemType.pwi_ent_Feat_ProbedCircle_,
                      PWI_EntityItemType.pwi_ent_Plane_Probed_, PWI_EntityItemType.pwi_ent_Feat_ProbedCircle_,
                      PWI_EntityItemType.pwi_ent_Plane_Probed_, PWI_EntityItemType.pwi_ent_Feat_Slot_, PWI_EntityItemType.pwi_ent_Feat_Slot_}, types)
        Assert.Same(items(0).FeaturePlane, items(1).ReferencePlane.Feature)
        Assert.Same(items(2).FeaturePlane, items(3).ReferencePlane.Feature)
        Assert.Same(items(4).FeaturePlane, items(5).ReferencePlane.Feature)
        ' Both slots refer to the one shared plane, checked by identity rather than by name.
        Assert.Same(items(4).FeaturePlane, items(6).ReferencePlane.Feature)
    End Sub
End Class
End Namespace
