''' <summary>
''' 010: the copy form started as the host starts it (pi set, then shown) on a document with probe
''' paths; Copy makes the copies and moves their probe paths.
''' </summary>
Public Class CopyItemsTests

    ''' <summary>
    ''' Builds one measure holding "Path 1", whose two moves are both at X 20, and "Head 1", whose
    ''' parameter point and move are both at X 20. It also holds the CNC group "CNC 1", whose move
    ''' is at X 0. Every test reads the copies back by name from the returned document.
    ''' </summary>
    Private Shared Function Doc(ByVal sFolder As String) As SylaDor.Document
        Return SmallHost.OpenDocument(sFolder,
            "measure ""Measure 1""",
            "item pwi_ent_IntermediateProbePath_ ""Path 1""", "  move 20 0 0", "  move 20 0 -5 0 0 -1",
            "item pwi_ent_MultiaxisConfiguration_ ""Head 1""", "  parameter Point 20 0 50", "  move 20 0 40",
            "group pwi_grp_SurfPointsCNC_ ""CNC 1""", "  move 0 0 10 0 0 -1", "end")
    End Function

    ''' <summary>
    ''' Drives the form in this order: pi is assigned before Show, items are selected, the mode is
    ''' chosen, Command2 is clicked before the count, X offset and angle are typed, then Command1
    ''' runs the copy. The form is returned still open, so the caller owns it and must dispose it.
    ''' </summary>
    Private Shared Function Copy(ByVal sItems() As String, ByVal sMode As String, ByVal sCopies As String, ByVal sX As String, ByVal sAngle As String) As CopyItems.CopyItems
        Dim frm As New CopyItems.CopyItems
        ' The form gets a fresh Application, not the document, yet the assertions find the copies
        ' in the document that Doc opened, so both reach the same open document.
        frm.pi = New SylaDor.Application
        frm.Show()
        For Each s As String In sItems
            ' Selection is by the item's name string, so each entry must match a list entry
            ' exactly.
            frm.ListBox1.SelectedItems.Add(s)
        Next
        frm.Combo3.SelectedItem = sMode
        frm.Command2.PerformClick()
        frm.Text2.Text = sCopies
        frm.Text1_0.Text = sX
        frm.Text3.Text = sAngle
        frm.Command1.PerformClick()
        Return frm
    End Function

    Private Shared Function FirstMove(ByVal oItem As SylaDor.SequenceItem) As PROBEPATHLIB.ProbePathItemClass
        ' Index 2 is the move written "move 20 0 -5 0 0 -1", as the rotation test shows (Z -5, K
        ' -1). Index 1 is the "move 20 0 0" line.
        Return CType(oItem.CNCProbePath, PROBEPATHLIB.ProbePath).Item(2)
    End Function

    <Fact>
    Public Sub Copy_MakesTranslatedCopiesWithTheirProbePaths()
        Dim oDoc As SylaDor.Document = Doc(SmallHost.NewTestFolder())
        ' Copies are named after their source with suffixes -1, -2 in order.
        Dim frm As CopyItems.CopyItems = Copy({"Path 1", "CNC 1"}, "Translation", "2", "10", "0")
        Try
            Assert.True(frm.Visible)
            ' Copy n is shifted by n times the X offset: 20 + 1*10 = 30, then 20 + 2*10 = 40,
            ' while the source stays at 20.
            Assert.Equal(30.0, FirstMove(oDoc.SequenceItems("Path 1-1")).X, 6)
            Assert.Equal(40.0, FirstMove(oDoc.SequenceItems("Path 1-2")).X, 6)
            Assert.Equal(20.0, FirstMove(oDoc.SequenceItems("Path 1")).X, 6)
            ' The CNC group copy is a new group whose points come from the moved path.
            Dim oGroup As SylaDor.SequenceItem = oDoc.SequenceItems("CNC 1-2")
            Assert.Equal(SylaDor.PWI_EntityItemType.pwi_grp_SurfPointsCNC_, oGroup.ItemType)
            ' The group's own move is at X 0, and copy 2 is two steps of 10 along, giving 20.
            Assert.Equal(20.0, CType(oGroup.CNCProbePath, PROBEPATHLIB.ProbePath).Item(1).X, 6)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Rotation_TurnsEachCopyAboutTheAxisThroughTheAboutPoint()
        Dim oDoc As SylaDor.Document = Doc(SmallHost.NewTestFolder())
        ' 90 degrees a copy about Z through (10, 0, 0): copy 2 is turned 180 degrees about the same point.
        Dim frm As CopyItems.CopyItems = Copy({"Path 1"}, "Rotation", "2", "10", "90")
        Try
            Dim m1 = FirstMove(oDoc.SequenceItems("Path 1-1"))
            ' (20, 0, -5) taken about (10, 0, 0) by 90 degrees: the offset (10, 0) turns to (0,
            ' 10), giving (10, 10). Z is untouched, and rounding hides the cosine residue.
            Assert.Equal({10.0, 10.0, -5.0}, {Math.Round(m1.X, 6), Math.Round(m1.Y, 6), m1.Z})
            Assert.Equal({0.0, -1.0}, {Math.Round(m1.I, 6), m1.K})
            Dim m2 = FirstMove(oDoc.SequenceItems("Path 1-2"))
            ' At 180 degrees the offset (10, 0) becomes (-10, 0), which lands back at (0, 0).
            Assert.Equal({0.0, 0.0}, {Math.Round(m2.X, 6), Math.Round(m2.Y, 6)})
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Translation_MovesAMultiaxisConfigurationByItsOrientationPoint_NotItsPath()
        Dim oDoc As SylaDor.Document = Doc(SmallHost.NewTestFolder())
        Dim frm As CopyItems.CopyItems = Copy({"Head 1"}, "Translation", "1", "5", "0")
        Try
            Dim oCopy As SylaDor.SequenceItem = oDoc.SequenceItems("Head 1-1")
            ' Only the parameter point moves, from 20 to 25. The copy's path keeps its move at X
            ' 20, and the source keeps its point at 20.
            Assert.Equal(25.0, oCopy.ParameterPoint.Point.X, 6)
            Assert.Equal(20.0, CType(oCopy.CNCProbePath, PROBEPATHLIB.ProbePath).Item(1).X, 6)
            Assert.Equal(20.0, oDoc.SequenceItems("Head 1").ParameterPoint.Point.X, 6)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Copy_WithAGroupActive_CopiesTheListedMemberOfThatGroup()
        Dim sFolder As String = SmallHost.NewTestFolder()
        Dim oDoc As SylaDor.Document = SmallHost.OpenDocument(sFolder, "measure ""Measure 1""",
            "group pwi_grp_GeometricGroup_ ""Group 1""", "item pwi_ent_IntermediateProbePath_ ""Path 2""", "  move 20 0 0", "end")
        ' The active group is set before the form starts, so the copy must land inside that group.
        oDoc.ActiveGroup = oDoc.SequenceItems("Group 1")
        Dim frm As CopyItems.CopyItems = Nothing
        ' frm is assigned inside the lambda, so the Try opens only after it exists. An empty list
        ' means no dialog appeared during the copy.
        Assert.Empty(SmallHost.ClosingDialogs(Sub() frm = Copy({"Path 2"}, "Translation", "1", "10", "0")))
        Try
            ' The copy is looked up through Group 1's own items, not the document's. Path 2 at X
            ' 20 plus 10 gives 30.
            Assert.Equal(30.0, CType(oDoc.SequenceItems("Group 1").SequenceItems("Path 2-1").CNCProbePath, PROBEPATHLIB.ProbePath).Item(1).X, 6)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Copy_AgainWithNoOffset_LeavesTheCopyInPlace_AndAFailedCopyShowsTheFormAgain()
        Dim oDoc As SylaDor.Document = Doc(SmallHost.NewTestFolder())
        Dim frm As CopyItems.CopyItems = Copy({"Path 1"}, "Translation", "1", "10", "0")
        Try
            ' The same open form is reused for a second copy of a different item, with a zero X
            ' offset.
            frm.ListBox1.SelectedItems.Clear()
            frm.ListBox1.SelectedItems.Add("Head 1")
            frm.Text1_0.Text = "0"
            frm.Command1.PerformClick()
            ' Head 1 had no copy yet, so this one takes suffix -1. A zero offset keeps its point
            ' at 20.
            Assert.Equal(20.0, oDoc.SequenceItems("Head 1-1").ParameterPoint.Point.X, 6)
            frm.Text3.Text = "x"
            ' A non-numeric angle raises exactly one dialog, and the form stays open afterwards.
            Assert.Equal({"Type in a valid value."}, SmallHost.ClosingDialogs(Sub() frm.Command1.PerformClick()))
            Assert.True(frm.Visible)
            frm.ListBox1.SelectedItems.Clear()
            ' With nothing selected, clicking Copy still leaves the form visible.
            frm.Command1.PerformClick()
            Assert.True(frm.Visible)
        Finally
            frm.Dispose()
        End Try
    End Sub

End Class
