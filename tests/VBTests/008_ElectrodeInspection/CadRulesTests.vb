Imports Electrode_Inspection

Public Class CadRulesTests

    <Fact>
    Public Sub IgesParser_ReadsPointsAcrossRecordsAndMatrices_AndNothingFromOtherFiles()
        Dim sFolder As String = NewFolder()
        Dim sIges As String = Path.Combine(sFolder, "a.igs")
        ' These are fixed-column IGES records: column 73 holds the section letter (S start, P
        ' parameter), followed by the sequence number. The point entity 116 spans two P records,
        ' and "1.5D1" is exponent notation for 15.
        File.WriteAllLines(sIges, {
            "Test".PadRight(72) & "S      1",
            "116,1.5D1,-2.,".PadRight(64) & "       1P      1",
            "3.25,0;".PadRight(64) & "       1P      2",
            "124,0.,-1.,0.,10.,1.,0.,0.,20.,0.,0.,1.,30.;".PadRight(64) & "       3P      3"})
        Dim oParser As New IGESParser(sIges)
        Dim oPoints As Collection = oParser.GetEntityFromIGESFile("116")
        Assert.Equal(1, oPoints.Count)
        Assert.Equal(15.0, oPoints(1).X)
        Assert.Equal(-2.0, oPoints(1).Y)
        Assert.Equal(3.25, oPoints(1).Z)
        ' Entity 124 lists a 3 x 4 matrix row by row, each row three rotation terms then a
        ' translation (10, 20, 30). The rotation rows (0,-1,0), (1,0,0), (0,0,1) turn 90 degrees
        ' about Z, hence origin Y 20 and EZ 90.
        Dim oTransform As PWIMATHBOXLib.Transform = oParser.GetEntityFromIGESFile("124")(1)
        Assert.Equal(20.0, oTransform.origin.Y, 6)
        Assert.Equal(90.0, oTransform.EZ * 180 / Math.PI, 6)
        File.WriteAllText(Path.Combine(sFolder, "b.stp"), "ISO-10303-21;")
        ' A STEP file holds no IGES records, so the parser is expected to give an empty collection
        ' rather than fail.
        Assert.Equal(0, New IGESParser(Path.Combine(sFolder, "b.stp")).GetEntityFromIGESFile("116").Count)
    End Sub

    <Fact>
    Public Sub AnglesOfATransform_AreInDegreesAboutXThenYThenZ()
        Dim oRx As New PWIMATHBOXLib.Transform, oRz As New PWIMATHBOXLib.Transform
        Dim oX As New PWIMATHBOXLib.UnitVector3D, oZ As New PWIMATHBOXLib.UnitVector3D
        oX.SetCoordinates(1, 0, 0)
        oZ.SetCoordinates(0, 0, 1)
        oRx.CreateRotation(oX, 10)
        oRz.CreateRotation(oZ, 20)
        Dim A, B, C As Double
        ' Rz(20) times Rx(10) applies the X rotation first, and the angles are expected back as A
        ' = 10 about X, B = 0, C = 20 about Z.
        Call New GetAngles().AngleFromTransform(New PWIMATHBOXLib.MathToolbox().MultiplyTransform(oRz, oRx), A, B, C)
        Assert.Equal(10.0, A, 6)
        Assert.Equal(0.0, B, 6)
        Assert.Equal(20.0, C, 6)
    End Sub

    <Fact>
    Public Sub TransformedCopyOfACNCGroup_MovesItsProbePathAndKeepsItsOffset()
        WithConfig(Config(),
            Sub()
                Dim sFile As String = Path.Combine(NewFolder(), "copy.pwi")
                File.WriteAllLines(sFile, {"document ""Copy""", "group pwi_grp_SurfPointsCNC_ ""FORM""", "  move 0 0 40", "  move 0 0 10 0 0 -1", "  move 0 0 40", "end"})
                Dim doc As SylaDor.Document = New SylaDor.Application().Documents.Open(sFile)
                Dim oGroup As SylaDor.SurfaceGroup = doc.SequenceItems("FORM")
                oGroup.SurfaceOffset = -0.2
                Dim oShift As New PWIMATHBOXLib.Transform, oVector As New PWIMATHBOXLib.Vector3D
                oVector.SetCoordinates(5, 0, 0)
                oShift.CreateTranslation(oVector)
                ' The copy is shifted 5 along X, so its second move (0,0,10) becomes X 5 while the
                ' original keeps X 0. The copy also keeps the -0.2 surface offset, and the
                ' document then holds two items.
                Dim oCopy As SylaDor.SurfaceGroup = Global.CopyItems.CopyItems.CreateATransformedCopyOfACNCgroup(doc, oGroup, oShift)
                Assert.Equal(2, doc.SequenceItems.Count)
                Assert.Equal(-0.2, oCopy.SurfaceOffset)
                Dim oPath As PROBEPATHLIB.ProbePath = oCopy.CNCProbePath
                Assert.Equal(5.0, oPath.Item(2).X)
                Assert.Equal(0.0, CType(oGroup.CNCProbePath, PROBEPATHLIB.ProbePath).Item(2).X)
                Assert.Equal(1, oCopy.SequenceItems.Count)
            End Sub)
    End Sub

End Class
