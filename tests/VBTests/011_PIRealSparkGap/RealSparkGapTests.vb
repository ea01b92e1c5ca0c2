Imports PIRealSparkGap

Public Class RealSparkGapTests

    ''' <summary>
    ''' A GF-like session: the FORM group (points measured 0.25 and 0.30 below nominal), its best fit,
    ''' the RealSparkGap action, the measured delta transform and the Results action.
    ''' </summary>
    Private Const GFSession As String =
        "document ""GF""" & vbLf & "measure ""Measure 1""" & vbLf &
        "group pwi_grp_SurfPointsCNC_ ""FORM -0.1""" & vbLf & "  move 0 0 12" & vbLf & "  move 0 0 10 0 0 -1" & vbLf &
        "  item pwi_srf_SurfacePointOnTheFly_ ""P1""" & vbLf & "    nominal Point 0 0 10" & vbLf & "    nominal Normal 0 0 1" & vbLf & "    measured Point 0 0 9.75" & vbLf &
        "  item pwi_srf_SurfacePointOnTheFly_ ""P2""" & vbLf & "    nominal Point 5 0 10" & vbLf & "    nominal Normal 0 0 1" & vbLf & "    measured Point 5 0 9.7" & vbLf &
        "end" & vbLf &
        "item pwi_ent_BestFit_ ""BestFit FORM -0.1""" & vbLf & "  link Element#1 ""FORM -0.1""" & vbLf &
        "item pwi_ent_CustomAction_ ""RealSparkGap""" & vbLf &
        "item pwi_ent_DeltaTransform_ ""Delta Transformation 1""" & vbLf & "  parameter Transformation 1 0 0 0 1 0 0 0 1 10 20 30" & vbLf &
        "item pwi_ent_CustomAction_ ""Results""" & vbLf & "item pwi_ent_CustomAction_ ""ExportNCProgram""" & vbLf

    ''' <summary>
    ''' The file name is fixed, so each call needs its own folder or it overwrites the previous
    ''' session.
    ''' </summary>
    Private Shared Function OpenSession(ByVal sFolder As String, ByVal sText As String) As SylaDor.Document
        Dim sFile As String = Path.Combine(sFolder, "session.pwi")
        File.WriteAllText(sFile, sText)
        Return New SylaDor.Application().Documents.Open(sFile)
    End Function

    ''' <summary>
    ''' Scans the active measure's report variables by exact name, takes the first match and gives
    ''' Nothing when none has that name.
    ''' </summary>
    Private Shared Function ReportVariable(ByVal doc As SylaDor.Document, ByVal sName As String) As String
        For Each oVar As SylaDor.ReportVariable In doc.ActiveMeasure.ReportVariables
            If oVar.Name = sName Then Return CStr(oVar.Value)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub MeasuringTheGFSession_RunsTheMacros_SparkGapOffsetsAndResultsFile()
        Dim sFolder As String = NewFolder()
        Dim sTemplate As String = Path.Combine(sFolder, "template.txt")
        File.WriteAllLines(sTemplate, {"PART <name>", "X=<X> Y=<Y> Z=<Z> C=<C>"})
        ' Every folder key points at the test folder, so the results file gf.dat and the NC
        ' program both land there.
        WithConfig(Config("CHUCKAlignmentsFolder = " & sFolder, "OutputFolder = " & sFolder, "ResultsTemplateFile = " & sTemplate, "ResultsFolder = " & sFolder, "ExportResultsToNonExistingFileName = gf.dat"),
            Sub()
                Dim doc As SylaDor.Document = OpenSession(sFolder, GFSession)
                ' The offset and the three macro addresses are set in code after opening, before
                ' the sequence runs.
                CType(doc.SequenceItems("FORM -0.1"), SylaDor.SurfaceGroup).SurfaceOffset = -0.1
                CType(doc.SequenceItems("RealSparkGap"), SylaDor.ICustomActionItem).CustomAction = "macro://PIRealSparkGap.dll.RealSparkGap"
                CType(doc.SequenceItems("Results"), SylaDor.ICustomActionItem).CustomAction = "macro://PIRealSparkGap.dll.ExportResults"
                CType(doc.SequenceItems("ExportNCProgram"), SylaDor.ICustomActionItem).CustomAction = "macro://PIRealSparkGap.dll.ExportNCProgram"
                ' The test relies on this host command running the sequence so that the three
                ' macros execute.
                Call New SylaDor.Application().ExecuteCommandID(35005)
                ' Offset -0.1 plus the deviation closest to zero (-0.15) makes the first point touch.
                Assert.Equal(-0.25, CDbl(ReportVariable(doc, "RealU")), 6)
                ' The group's surface offset is overwritten with the same total gap.
                Assert.Equal(-0.25, CType(doc.SequenceItems("FORM -0.1"), SylaDor.SurfaceGroup).SurfaceOffset, 6)
                ' No burn-direction item: the gap moves the origin along (0, 0, -1).
                Assert.Equal(30.25, CDbl(ReportVariable(doc, "Offset_Z")), 6)
                ' X is along no part of the burn direction, so it keeps the delta transform's 10.
                Assert.Equal(10.0, CDbl(ReportVariable(doc, "Offset_X")), 6)
                Dim sLines As String() = File.ReadAllLines(Path.Combine(sFolder, "gf.dat"))
                Assert.Equal("PART ", sLines(0))
                ' The results line carries the delta transform's translation 10, 20, 30 with no
                ' rotation (C 0), unchanged by the gap.
                Assert.Matches("^X=10\.0+ Y=20\.0+ Z=30\.0+ C=0\.0+$", sLines(1))
                ' The NC file is named after the document "GF". The group name goes in
                ' parentheses, then G0 for the first move and G1 for the second, each with three
                ' decimals.
                Assert.Equal({"(FORM -0.1)", "G0 X0.000 Y0.000 Z12.000", "G1 X0.000 Y0.000 Z10.000"}, File.ReadAllLines(Path.Combine(sFolder, "GF.nc")))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExtractMeasuredResults_TakesTheBestFitWhenThereIsNoDeltaTransform()
        WithConfig(Config(),
            Sub()
                ' The session has only a best fit: rotation rows (0 -1 0), (1 0 0), (0 0 1) and
                ' translation (1, 2, 3). No config keys are needed.
                Dim doc As SylaDor.Document = OpenSession(NewFolder(), "document ""BF""" & vbLf & "item pwi_ent_BestFit_ ""BestFit 1""" & vbLf & "  parameter Transformation 0 -1 0 1 0 0 0 0 1 1 2 3" & vbLf)
                ' Called directly on the document, without running the sequence.
                Dim oResult As PWIMATHBOXLib.Transform = New RealSparkGap().ExtractMeasuredResults(doc)
                Assert.Equal(2.0, oResult.origin.Y, 6)
                ' Those rotation rows make a quarter turn about Z; EZ is in radians and is
                ' converted to 90 degrees.
                Assert.Equal(90.0, oResult.EZ * 180 / Math.PI, 6)
            End Sub)
    End Sub

    <Fact>
    Public Sub LoadAlignments_LoadsTheChuckOfTheZeroLocationFileAndCombinesTheAlignments()
        Dim sFolder As String = NewFolder()
        ' The zero-location file lists rotation rows, a translation, a blank line and then the
        ' chuck number. The number 12 selects 12.mat in the same folder.
        File.WriteAllLines(Path.Combine(sFolder, "Zero_location.txt"), {"R X 0 -1 0", "R Y 1 0 0", "R Z 0 0 1", "T 5 6 7", "", "Chuck number: 12"})
        ' The chuck file is an identity rotation with translation (100, 0, 0), closed by a "*"
        ' line.
        File.WriteAllLines(Path.Combine(sFolder, "12.mat"), {"R X 1 0 0", "R Y 0 1 0", "R Z 0 0 1", "T 100 0 0", "*"})
        WithConfig(Config("CHUCKAlignmentsFolder = " & sFolder, "OutputFolder = " & sFolder),
            Sub()
                Dim sAlignments As String = ""
                ' All six user-defined alignments are created by name, but only the combined
                ' location is checked.
                For Each sName In {"CHUCK", "Rotation ROBOT", "OFFSET C (Rotation Z)", "OFFSET TRANSLATION", "ZERO PART", "PART LOCATION (CHUCK + ROBOT + ZERO PART)"}
                    sAlignments &= "item pwi_alg_UserDefined_ """ & sName & """" & vbLf
                Next
                Dim doc As SylaDor.Document = OpenSession(sFolder, "document ""GF""" & vbLf & sAlignments)
                Dim oSparkGap As New RealSparkGap()
                ' No document is passed; the alignments it fills are read back from the document
                ' opened above.
                oSparkGap.LoadAlignments()
                Dim oLocation As PWIMATHBOXLib.Transform = CType(doc.SequenceItems("PART LOCATION (CHUCK + ROBOT + ZERO PART)"), SylaDor.IAlignmentUserDefined).ParameterTransformation.matrix.Transform
                ' chuck (100, 0, 0) x zero part (rotation C of +90 about Z after translation T (5, 6, 7)): the
                ' origin is (100, 0, 0) + C(5, 6, 7) = (94, 5, 7).
                Assert.Equal(94.0, oLocation.origin.X, 6)
                Assert.Equal(5.0, oLocation.origin.Y, 6)
                ' The combined rotation is the zero part's quarter turn about Z, since the chuck
                ' has no rotation.
                Assert.Equal(90.0, oLocation.EZ * 180 / Math.PI, 6)
                ' A file named Zero_locationT.mat is written to OutputFolder, which is the same
                ' test folder here.
                Assert.True(File.Exists(Path.Combine(sFolder, "Zero_locationT.mat")))
            End Sub)
    End Sub

End Class
