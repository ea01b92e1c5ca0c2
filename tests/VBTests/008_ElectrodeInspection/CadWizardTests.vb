Imports System.Linq
Imports System.Reflection
Imports Electrode_Inspection

Public Class CadWizardTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test writes its files into its own new
    ''' folder.
    ''' </summary>
    Private ReadOnly m_Folder As String = NewFolder()

    ''' <summary>
    ''' xUnit disposes the instance after each test, so forms a test has shown are dropped before
    ''' the next one runs.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        DropForms()
    End Sub

    ''' <summary>An IGES file of points on the faces of a 20 x 20 x 30 electrode (one record a point).</summary>
    Private Function WriteIges(ByVal sName As String) As String
        ' There are seven points: two on the top at Z 30, one on each of the four sides at X or Y
        ' ±10 half-way up at Z 15, and the base centre at Z 0.
        Dim pts As Double(,) = {{0, 0, 30}, {5, 5, 30}, {10, 0, 15}, {-10, 0, 15}, {0, 10, 15}, {0, -10, 15}, {0, 0, 0}}
        ' The start and global records come first, each 72 columns of data, then the section
        ' letter in column 73 and the sequence number.
        Dim lines As New List(Of String) From {"Electrode points".PadRight(72) & "S      1", "1H,,1H;;".PadRight(72) & "G      1"}
        For i As Integer = 0 To 6
            ' There are two directory records per point. The first carries entity type 116 and
            ' parameter pointer i+1, and the directory numbers run odd then even, so point i = 2
            ' gets D5 and D6.
            lines.Add(("     116" & CStr(i + 1).PadLeft(8)).PadRight(72) & "D" & CStr(2 * i + 1).PadLeft(7))
            lines.Add("     116".PadRight(72) & "D" & CStr(2 * i + 2).PadLeft(7))
        Next
        For i As Integer = 0 To 6
            ' Each parameter record points back to its first directory line (2i+1) in columns
            ' 66-72 and is numbered i+1; point (10,0,15) writes "116,10,0,15D0,0;".
            lines.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "116,{0},{1},{2}D0,0;", pts(i, 0), pts(i, 1), pts(i, 2)).PadRight(64) & " " & CStr(2 * i + 1).PadLeft(7) & "P" & CStr(i + 1).PadLeft(7))
        Next
        Dim sFile As String = Path.Combine(m_Folder, sName)
        File.WriteAllLines(sFile, lines)
        Return sFile
    End Function

    ''' <summary>A .trode archive: contents.txt, the electrode's CAD and position file, and its points file.</summary>
    Private Function WriteTrode() As String
        Dim sSource As String = Path.Combine(m_Folder, "src")
        ' In the archive, contents.txt names electrode E01, and its folder holds the CAD as
        ' E01.DGK (the IGES points above). It also holds the position XML with origin (1.5, 2.5,
        ' 0) and vector (0,0,-1), and inspection\E01_form.pts.
        Directory.CreateDirectory(Path.Combine(sSource, "E01", "inspection"))
        File.WriteAllText(Path.Combine(sSource, "contents.txt"), "E01" & vbCrLf)
        File.Copy(WriteIges("e.igs"), Path.Combine(sSource, "E01", "E01.DGK"))
        File.WriteAllText(Path.Combine(sSource, "E01", "E01.xml"), "<electrode><origin><x>1.5</x><y>2.5</y><z>0</z></origin><vector><i>0</i><j>0</j><k>-1</k></vector></electrode>")
        ' Each pts line has eight numbers, the last being 0 for the two top points and -0.15 for
        ' the three side points. These reappear as the groups "Offset 0" with two items and
        ' "Offset -0.15" with three.
        File.WriteAllLines(Path.Combine(sSource, "E01", "inspection", "E01_form.pts"), {"1 0 0 30 0 0 1 0", "2 5 5 30 0 0 1 0", "3 10 0 15 1 0 0 -0.15", "4 -10 0 15 -1 0 0 -0.15", "5 0 10 15 0 1 0 -0.15"})
        Dim sTrode As String = Path.Combine(m_Folder, "job.trode")
        Using zip As New Ionic.Zip.ZipFile
            zip.AddDirectory(sSource)
            zip.Save(sTrode)
        End Using
        Return sTrode
    End Function

    Private Function WizardConfig() As String()
        Dim sMat As String = Path.Combine(m_Folder, "E1.mat")
        ' The T line's 100 is later checked as the origin X of the document's first item.
        File.WriteAllLines(sMat, {"T 100 200 0", "*"})
        Directory.CreateDirectory(Path.Combine(m_Folder, "out"))
        ' Safe Z 12 sets the probe path's entry and exit heights, and BestFitAuto 1 makes the best
        ' fit without asking (one test sets it to 0).
        Return Config("ElectrodeFlavour = None", "E_Alignment = " & sMat, "PPathSafeZ = 12", "OutputFolder = " & Path.Combine(m_Folder, "out"), "BestFitAuto = 1", "BFItems = All")
    End Function

    Private Shared Function Wizard() As frmMain_PWIOnly
        ' The config is parsed before the wizard shows, and App_path is the test's base folder
        ' without a trailing slash.
        MainForm().ParseConfig()
        Forms.frmMain_PWIOnly.App_path = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        Forms.frmMain_PWIOnly.Show()
        Return Forms.frmMain_PWIOnly
    End Function

    Private Shared Function Invoke(ByVal frm As Object, ByVal sName As String, ParamArray args As Object()) As Object
        ' This reaches the form's private methods by name, so a renamed or re-signatured method
        ' fails here at run time, not at compile time.
        Return frm.GetType().GetMethod(sName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, args)
    End Function

    ''' <summary>Page 1 with a file the Browse dialog gave: a .trode is unzipped and listed (the Browse worker's steps).</summary>
    Private Shared Sub Browse(ByVal frm As frmMain_PWIOnly, ByVal sFile As String)
        ' This sets the private field the Browse worker sets, then repeats its steps without the
        ' file dialog.
        frm.GetType().GetField("sTrodeFile", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, sFile)
        If sFile.EndsWith(".trode") Then
            Invoke(frm, "unzip", sFile)
            Invoke(frm, "BuildElectrodeListFromContentsFile", sFile)
        Else
            ' A file that is not a .trode is listed by its name only.
            frm.CheckedListBox1.Items.Add(Path.GetFileName(sFile))
        End If
        frm.btnNext.Enabled = True
    End Sub

    ''' <summary>Pages 1 and 2 of the .trode route, as the user clicks them.</summary>
    Private Function TrodeToPage3() As frmMain_PWIOnly
        Dim frm As frmMain_PWIOnly = Wizard()
        Browse(frm, WriteTrode())
        ' The first entry is selected before each of the two Next clicks.
        frm.CheckedListBox1.SelectedIndex = 0
        frm.btnNext.PerformClick()
        frm.CheckedListBox1.SelectedIndex = 0
        frm.btnNext.PerformClick()
        Return frm
    End Function

    ''' <summary>Pages 1 to 4 of the .trode route, as the user clicks them.</summary>
    Private Function TrodeToPage5() As frmMain_PWIOnly
        Dim frm As frmMain_PWIOnly = TrodeToPage3()
        ' Page 3's Next must show exactly one message box, which the helper closes and counts.
        Assert.Equal(1, ClosingMessageBoxes(Sub() frm.btnNext.PerformClick()))
        frm.btnNext.PerformClick()
        Return frm
    End Function

    <Fact>
    Public Sub LoadCad_IgesPointsBecomeTheFormProbePath_AndAWrongFileIsRefused()
        WithConfig(WizardConfig(),
            Sub()
                Dim frm As frmMain_PWIOnly = Wizard()
                Browse(frm, WriteIges("electrode.igs"))
                ClosingMessageBoxes(Sub() frm.btnNext.PerformClick())
                Dim doc As SylaDor.Document = New SylaDor.Application().ActiveDocument
                Dim oForm As SylaDor.SurfaceGroup = doc.SequenceItems("FORM 0")
                Assert.Equal(7, oForm.SequenceItems.Count)
                Dim oPath As PROBEPATHLIB.ProbePath = oForm.CNCProbePath
                ' 35 moves for the seven CAD points, and item 3 must be a measure move.
                Assert.Equal(35, oPath.Count)
                ' Entry at the configured safe Z, exit at safe Z above the top of the CAD (30 + 12).
                Assert.Equal(12.0, oPath.Item(1).Z)
                Assert.Equal(42.0, oPath.Item(5).Z)
                Assert.True(oPath.Item(3).IsMeasure)
                DropForms()
                Dim frmWrong As frmMain_PWIOnly = Wizard()
                ' The path is handed to Browse before the file exists, since the file is only read
                ' when Next loads it.
                Browse(frmWrong, Path.Combine(m_Folder, "notcad.stp"))
                File.WriteAllText(Path.Combine(m_Folder, "notcad.stp"), "ISO-10303-21;")
                ' A STEP file is refused with two message boxes, and no FORM 0 group is made.
                Assert.Equal(2, ClosingMessageBoxes(Sub() frmWrong.btnNext.PerformClick()))
                Assert.Null(New SylaDor.Application().ActiveDocument.SequenceItems("FORM 0"))
            End Sub)
    End Sub

    <Fact>
    Public Sub TrodePages_BuildTheAlignmentProbePathsAndBestFit()
        WithConfig(WizardConfig(),
            Sub()
                Dim frm As frmMain_PWIOnly = TrodeToPage5()
                Dim doc As SylaDor.Document = New SylaDor.Application().ActiveDocument
                ' The 100 of the E1.mat T line becomes the origin X of the first sequence item's
                ' transformation.
                Assert.Equal(100.0, CType(doc.SequenceItems(1), SylaDor.IAlignmentUserDefined).ParameterTransformation.matrix.Transform.origin.X)
                Assert.Equal(2, CType(doc.SequenceItems("Offset 0"), SylaDor.SurfaceGroup).SequenceItems.Count)
                Dim oForm As SylaDor.SurfaceGroup = doc.SequenceItems("Offset -0.15")
                Assert.Equal(3, oForm.SequenceItems.Count)
                Assert.Equal(-0.15, oForm.SurfaceOffset)
                ' The burn direction's K of -1 is the k of the electrode XML's vector.
                Assert.Equal(-1.0, CType(doc.SequenceItems("Burn direction"), SylaDor.GeometricGroup).SequenceItems(1).Parameters(1).Value.K)
                Dim oBestFit As SylaDor.BestFitItem = doc.SequenceItems.Cast(Of SylaDor.SequenceItem).First(Function(i) i.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_BestFit_)
                Assert.Equal(2, oBestFit.LinkElements.Count)
                Assert.True(doc.SequenceItems.Cast(Of SylaDor.SequenceItem).Any(Function(i) i.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_DeltaTransform_))
                Assert.True(doc.SequenceItems.Cast(Of SylaDor.SequenceItem).Any(Function(i) i.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_DatumUserDefined_))
            End Sub)
    End Sub

    <Fact>
    Public Sub TrodePages_BestFitNotAutomatic_IsCreatedWhenTheUserSaysYes()
        Dim lines As String() = WizardConfig()
        ' Only the BestFitAuto line, found by its prefix, is changed; the rest of the config stays
        ' as WizardConfig writes it.
        lines(Array.FindIndex(lines, Function(l) l.StartsWith("BestFitAuto"))) = "BestFitAuto = 0"
        WithConfig(lines,
            Sub()
                Dim frm As frmMain_PWIOnly = TrodeToPage3()
                ' With BestFitAuto 0, page 3's Next shows a window, and pressing Yes on it must
                ' still create the best fit.
                AddIns.WhileShown(Sub() frm.btnNext.PerformClick(), Sub(f) AddIns.Press(f, "Yes"))
                Dim doc As SylaDor.Document = New SylaDor.Application().ActiveDocument
                Assert.True(doc.SequenceItems.Cast(Of SylaDor.SequenceItem).Any(Function(i) i.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_BestFit_))
            End Sub)
    End Sub

    <Fact>
    Public Sub TrodeList_ADamagedArchiveIsReported()
        WithConfig(WizardConfig(),
            Sub()
                Dim frm As frmMain_PWIOnly = Wizard()
                Dim sBad As String = Path.Combine(m_Folder, Guid.NewGuid().ToString("N") & ".trode")
                ' A .trode that is not a zip must give one message box and leave the electrode
                ' list empty.
                File.WriteAllText(sBad, "not a zip")
                Assert.Equal(1, ClosingMessageBoxes(Sub() Browse(frm, sBad)))
                Assert.Equal(0, frm.CheckedListBox1.Items.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub MeasureAndSave_Page5SavesTheMeasuredSessionLimitsAndCad()
        WithConfig(WizardConfig(),
            Sub()
                Dim frm As frmMain_PWIOnly = TrodeToPage5()
                Dim app As New SylaDor.Application
                ' A new active measure is added and command 35005 run before page 5's Next. The
                ' saved session is then expected to hold the measured point 10 0 15, the third pts
                ' point.
                app.ActiveDocument.ActiveMeasure = app.ActiveDocument.Measures.Add()
                app.ExecuteCommandID(35005)
                Assert.Equal(1, ClosingMessageBoxes(Sub() frm.btnNext.PerformClick()))
                ' The session lies under the temp folder's temp\CNCElectrode, then the trode name,
                ' E01 and inspection, named electrode first then the form file: E01_E01_form.pwi.
                Dim sSession As String = Path.Combine(Path.GetTempPath(), "temp", "CNCElectrode", "job.trode", "E01", "inspection", "E01_E01_form.pwi")
                Assert.Contains("measured Point 10 0 15", File.ReadAllText(sSession))
                Dim sSettings As String = File.ReadAllText(Path.Combine(Path.GetDirectoryName(ConfigFile), "electrode_settings.xml"))
                ' The limits are expected as ±0.2000 in electrode_settings.xml beside the config
                ' file, and the CAD is expected to be copied into the configured out folder.
                Assert.Contains("high=""0.2000"" low=""-0.2000"" address=""X""", sSettings)
                Assert.True(File.Exists(Path.Combine(m_Folder, "out", "E01.DGK")))
                Assert.True(frm.btnFinish.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub Finish_WritesTheSessionXmlAndPutsTheSessionBackIntoTheTrode()
        WithConfig(WizardConfig(),
            Sub()
                Dim frm As frmMain_PWIOnly = TrodeToPage5()
                ClosingMessageBoxes(Sub() frm.btnNext.PerformClick())
                Dim doc As SylaDor.Document = New SylaDor.Application().ActiveDocument
                ' Finish's own steps up to its End: save, session XML, close, re-zip the .trode.
                doc.Save()
                ' The session XML takes the document's path with .pwi replaced by _session.xml, so
                ' it sits beside the .pwi and goes into the archive with it.
                Dim sXml As String = doc.FullPathName.Replace(".pwi", "_session.xml")
                Invoke(frm, "ExportSessionAsXML", sXml)
                Assert.Contains("<Item Name=""Offset -0.15"" Type=""pwi_grp_SurfPointsCNC_""", File.ReadAllText(sXml))
                doc.Close()
                Dim sTrode As String = Path.Combine(m_Folder, "job.trode")
                ' job.trode is rewritten from the form's temp CAD folder. The entries are then
                ' looked up by zip paths with forward slashes, such as
                ' E01/inspection/E01_E01_form.pwi.
                Invoke(frm, "CreateZip", sTrode, frm.CADFilesFolder_temp)
                Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(sTrode)
                    Assert.True(zip.ContainsEntry("E01/inspection/E01_E01_form.pwi"))
                    Assert.True(zip.ContainsEntry("E01/inspection/E01_E01_form_session.xml"))
                    Assert.True(zip.ContainsEntry("contents.txt"))
                End Using
            End Sub)
    End Sub

End Class
