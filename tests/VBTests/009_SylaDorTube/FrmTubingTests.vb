Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports SylaDorTube

' Tests of 009_SylaDorTube through frmTubing's own handlers and methods, on the host stand-in.
<Collection("SylaDor host")>
Public Class FrmTubingTests
    Implements IDisposable

    ''' <summary>
    ''' A folder of its own for each test instance; Dispose deletes it with everything in it.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "tube-tests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The program's assembly folder, where the cfg, the executable and the Lang folder are taken
    ''' from.
    ''' </summary>
    Private ReadOnly BinDir As String = Path.GetDirectoryName(GetType(frmTubing).Assembly.Location)
    ''' <summary>
    ''' Each message box the timer closes adds one "title: text" entry here; tests assert it empty
    ''' or count its entries.
    ''' </summary>
    Private ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Path typed into the next file dialog; Nothing makes the timer press Cancel instead.
    ''' </summary>
    Private DialogFile As String
    ''' <summary>
    ''' Set when a message box shows while a file dialog is open. Dispose throws it after cleanup,
    ''' so the test fails without leaving the folder or host state behind.
    ''' </summary>
    Private DialogFailure As String
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so it still fires inside a modal dialog's
    ''' message loop and can answer that dialog every 100 ms.
    ''' </summary>
    Private WithEvents DialogTimer As New System.Windows.Forms.Timer With {.Interval = 100}
    Private Form As frmTubing

    Public Sub New()
        Directory.CreateDirectory(Dir)
        ' The en-US culture keeps decimal points in the texts the program formats, such as
        ' "100.00" and "291.42" asserted below.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
        SylaDor.ApplicationClass.ResetForTest()
        ' Started before any form exists, so a dialog opened by the very first click is already
        ' answered.
        DialogTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer stops first so that no tick runs against forms that are being disposed.
        DialogTimer.Stop()
        If Form IsNot Nothing Then Form.Dispose()
        SylaDor.ApplicationClass.ResetForTest()
        Directory.Delete(Dir, True)
        If DialogFailure IsNot Nothing Then Throw New Exception("A message box in the file dialog's place: " & DialogFailure)
    End Sub

    ' Answers the program's dialogs: a file dialog gets DialogFile, a message box is noted and closed. A box
    ' over a file dialog (Mono's own, e.g. a missing folder) cancels that dialog and fails the test with its text.
    Private Sub DialogTimer_Tick(sender As Object, e As EventArgs) Handles DialogTimer.Tick
        ' OpenForms is copied because closing a form changes it, and it is walked in reverse so
        ' the last opened form is handled first.
        Dim open As Form() = Application.OpenForms.Cast(Of Form)().ToArray()
        For Each f As Form In open.Reverse()
            Select Case f.GetType().FullName
                Case "System.Windows.Forms.MessageBox+MessageBoxForm"
                    ' The box's text is read from its private msgbox_text field by reflection.
                    Messages.Add(f.Text & ": " & CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                    f.Close()
                    ' A box shown while a file dialog is open came from that dialog. The text is
                    ' recorded and DialogFile is cleared, so the next tick cancels the dialog;
                    ' Return ends this tick.
                    If open.Any(Function(d) d.GetType().FullName = "System.Windows.Forms.CommonDialog+DialogForm") Then DialogFailure = Messages.Last() : DialogFile = Nothing : Return ' cancelled by the next tick
                Case "System.Windows.Forms.CommonDialog+DialogForm"
                    If DialogFile Is Nothing Then
                        f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick()
                    Else
                        ' The exact type check picks the plain drop-down ComboBox that holds the
                        ' file name, skipping subclasses of ComboBox.
                        f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = DialogFile
                        ' Posted, so a box the dialog shows in turn is met by the next tick.
                        f.BeginInvoke(New MethodInvoker(AddressOf f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick))
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Calls any instance method by name, public or not; used for handlers such as Loadlanguage and
    ''' ChampsTexte_TextChanged.
    ''' </summary>
    Private Shared Function Invoke(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Sets a private instance field by name; StartForm uses it to swap oConfig and oLang.
    ''' </summary>
    Private Shared Sub SetField(target As Object, name As String, value As Object)
        target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
    End Sub

    ' Starts the program's form behind the edition gate: the test sets the edition, then Main_Load runs
    ' on the cfg and language file shipped beside the program (the runner's own folder has none).
    Private Function StartForm() As frmTubing
        ' The premium edition is set before the form is built, so the edition gate lets it start;
        ' the standard edition is refused, as the process test shows.
        SylaDor.ApplicationClass.SetProductTypeForTest(SylaDor.lcnProductType.lcnPRODUCT_TYPE_PREMIUM)
        Form = New frmTubing()
        ' oConfig is replaced before Show, so Main_Load reads the SylaDorTube.cfg beside the
        ' program.
        SetField(Form, "oConfig", New clsXmlDOM(Path.Combine(BinDir, "SylaDorTube.cfg")))
        Form.Show()
        ' Under Mono the first tab's page shows once a tab is clicked, as a user does.
        Form.TabControl.SelectedTab = Form.TabResult
        Form.TabControl.SelectedTab = Form.TabCreate
        Application.DoEvents()
        ' The French App.lang is loaded after Show and applied by Loadlanguage, which gives the
        ' French column headers such as "Longueur".
        SetField(Form, "oLang", New TordaRia.IniFilesManagement(Path.Combine(BinDir, "Lang", "FRENCH", "App.lang")))
        Invoke(Form, "Loadlanguage", Form)
        Return Form
    End Function

    ''' <summary>
    ''' Each point is {X, Y, Z}, and the straight count is one less than the point count. Square's
    ''' four points give three straights and four rows, with tube diameter 10 and bend radius 10.
    ''' </summary>
    Private Sub FillTable(ParamArray points As Double()())
        Form.TxtDiamTube.Text = "10"
        Form.TxtNbLongueursDroites.Text = CStr(points.Length - 1)
        Form.TxtRayonConstant.Text = "10"
        Form.ButCreerTable.PerformClick()
        For i As Integer = 0 To points.Length - 1
            ' Invariant formatting keeps "100" free of any culture's separators when typed into
            ' the X, Y and Z cells (columns 1 to 3).
            Form.ListISO.Items(i).SubItems(1).Text = points(i)(0).ToString(CultureInfo.InvariantCulture)
            Form.ListISO.Items(i).SubItems(2).Text = points(i)(1).ToString(CultureInfo.InvariantCulture)
            Form.ListISO.Items(i).SubItems(3).Text = points(i)(2).ToString(CultureInfo.InvariantCulture)
        Next
        Form.CalculateValues(Form.ListISO, 1, 4, True)
    End Sub

    ''' <summary>
    ''' Column 0 is the row's own text, such as "Point 4"; the other numbers index its subitems.
    ''' </summary>
    Private Function Cell(list As ListView, row As Integer, col As Integer) As String
        Return list.Items(row).SubItems(col).Text
    End Function

    ' The square tube: 100 along X, 100 along Y, 100 along Z, bend radius 10.
    Private ReadOnly Square As Double()() = {New Double() {0, 0, 0}, New Double() {100, 0, 0}, New Double() {100, 100, 0}, New Double() {100, 100, 100}}

    <Fact>
    Public Sub Start_ReadsCfgAndLanguage_AttachesToHost()
        StartForm()
        ' Passing means the cfg gave the title, the language file gave the headers, the SylaDor
        ' tab was removed and no message box appeared.
        Assert.StartsWith("SylaDor Tube 2021", Form.Text)
        Assert.Equal("Longueur", Form.ListISO.Columns(4).Text)
        Assert.False(Form.TabControl.Controls.Contains(Form.TabSylaDor))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Start_StandardEdition_IsRefusedByTheProgram()
        ' The program itself, on the stand-in's own (standard) edition: the gate must stop it.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(BinDir, "SylaDorTube.exe") & """") With {.UseShellExecute = False}
        ' MONO_IOMAP=all lets Mono resolve paths whatever their case or separators.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Dim found As Boolean = False
            ' Polls up to 60 times, 500 ms apart, for a window titled "Wrong product type" through
            ' xdotool, and stops early if the program has exited.
            For i As Integer = 1 To 60
                Dim x As Process = Process.Start(New ProcessStartInfo("xdotool", "search --name ""Wrong product type""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                found = x.StandardOutput.ReadToEnd().Trim() <> ""
                x.WaitForExit()
                If found OrElse p.HasExited Then Exit For
                Thread.Sleep(500)
            Next
            ' The program is killed if still running, so it does not outlive the test.
            If Not p.HasExited Then p.Kill()
            Assert.True(found)
        End Using
    End Sub

    <Fact>
    Public Sub CreateTable_GivesRows_AndEditingARowRecomputes()
        StartForm()
        ' A diameter of 0 is refused with a message, and the fields stay open for a correction.
        Form.TxtDiamTube.Text = "0"
        Form.TxtNbLongueursDroites.Text = "3"
        Form.TxtRayonConstant.Text = "10"
        Form.ButCreerTable.PerformClick()
        ' The zero diameter shows one message and leaves ButCreerTable enabled.
        Assert.Single(Messages)
        Assert.True(Form.ButCreerTable.Enabled)
        Form.TxtDiamTube.Text = "10"
        Form.ButCreerTable.PerformClick()
        ' Three straights give four rows, "Point 1" to "Point 4". Row 1's radius cell (column 7)
        ' holds the bend radius 10, and the create button is disabled once the table exists.
        Assert.Equal(4, Form.ListISO.Items.Count)
        Assert.Equal("Point 4", Form.ListISO.Items(3).Text)
        Assert.Equal("10", Cell(Form.ListISO, 1, 7))
        Assert.False(Form.ButCreerTable.Enabled)

        ' Selecting row 3 and pumping messages loads it into the edit fields. The handler is then
        ' called directly, so TxtX reaches the cell as "100.00" and the first-to-last length is
        ' recomputed.
        Form.ListISO.Items(3).Selected = True
        Application.DoEvents()
        Form.TxtX.Text = "100"
        Invoke(Form, "ChampsTexte_TextChanged", Form.TxtX, EventArgs.Empty)
        Assert.Equal("100.00", Cell(Form.ListISO, 3, 1))
        Assert.Equal("100.00", Form.TxtPtoPLength.Text)
    End Sub

    <Fact>
    Public Sub CalculateValues_SquareTube_GivesHandWorkedLengthsTwistsAndAngles()
        StartForm()
        FillTable(Square)
        ' Row 1: 100 less the 10*tan(45) setback of its bend; row 2 loses both setbacks and turns
        ' its bend plane (normal Z, then X) by -90; every bend is 90.
        Assert.Equal({"90.00", "0.00", "90.00"}, {Cell(Form.ListISO, 1, 4), Cell(Form.ListISO, 1, 5), Cell(Form.ListISO, 1, 6)})
        Assert.Equal({"80.00", "-90.00", "90.00"}, {Cell(Form.ListISO, 2, 4), Cell(Form.ListISO, 2, 5), Cell(Form.ListISO, 2, 6)})
        Assert.Equal({"10.00", "0.00"}, {Cell(Form.ListISO, 1, 8), Cell(Form.ListISO, 1, 9)})
        Assert.Equal({"10.00", "10.00"}, {Cell(Form.ListISO, 2, 8), Cell(Form.ListISO, 2, 9)})
        ' Straights 90 + 80 + 90 and two arcs of 2*PI*10/4; ends 100*sqrt(3) apart.
        Assert.Equal("291.42", Form.TxtUnwrapLength.Text)
        Assert.Equal("173.21", Form.TxtPtoPLength.Text)
    End Sub

    <Fact>
    Public Sub CalculateValues_ZeroBendRadius_LeavesTheTableAlone()
        StartForm()
        FillTable(Square)
        Form.TxtRayonConstant.Text = "0"
        ' The "x" marker shows that CalculateValues, refused for the zero radius, rewrote nothing
        ' in the table.
        Form.ListISO.Items(1).SubItems(4).Text = "x"
        Form.CalculateValues(Form.ListISO, 1, 4, True)
        Assert.Equal("x", Cell(Form.ListISO, 1, 4))
        Assert.Contains(Messages, Function(m) m.Contains("Enter tube and bend radii"))
    End Sub

    <Fact>
    Public Sub SaveTubx_ThenOpen_GivesTheSameTube()
        StartForm()
        FillTable(Square)
        Form.TxtNomTube.Text = "T1"
        ' The ampersand and angle brackets check that the .tubx XML keeps such characters through
        ' save and load.
        Form.TxtCodeArticle.Text = "A&B <2>"
        ' The same path answers the save dialog here and the open dialog after ButNew.
        DialogFile = Path.Combine(Dir, "t1.tubx")
        Form.ButSave.PerformClick()
        Assert.True(File.Exists(DialogFile))

        Form.ButNew.PerformClick()
        Assert.Equal(0, Form.ListISO.Items.Count)
        Form.ButOpen.PerformClick()
        Assert.Equal("T1", Form.TxtNomTube.Text)
        Assert.Equal("A&B <2>", Form.TxtCodeArticle.Text)
        Assert.Equal(4, Form.ListISO.Items.Count)
        Assert.Equal("10", Cell(Form.ListISO, 1, 7))
        ' Row 0 starts the tube and has no bend, so its radius cell comes back empty.
        Assert.Equal("", Cell(Form.ListISO, 0, 7))
        Assert.Equal("291.42", Form.TxtUnwrapLength.Text)
        Assert.Equal("T1", Xml.Linq.XDocument.Load(DialogFile).Root.Element("Reference").Value)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub OpenTub_TextFormat_FillsAndComputes_AndAWrongRowResetsTheForm()
        StartForm()
        DialogFile = Path.Combine(Dir, "t2.tub")
        ' Point rows hold name, X, Y, Z and bend radius separated by semicolons; the two end
        ' points carry no radius.
        File.WriteAllLines(DialogFile, {"FileVersion=2000", "T2", "C2", "A", "10", "3", "10", "", "", "",
                                        "P1;0;0;0;", "P2;100;0;0;10", "P3;100;100;0;10", "P4;100;100;100;"})
        Form.ButOpen.PerformClick()
        Assert.Equal("T2", Form.TxtNomTube.Text)
        Assert.Equal("10", Cell(Form.ListISO, 2, 7))
        Assert.Equal("80.00", Cell(Form.ListISO, 2, 4))
        Assert.Equal("291.42", Form.TxtUnwrapLength.Text)
        Assert.Empty(Messages)

        ' Only two point rows where three straights need four, the second with two coordinates.
        ' This gives one message and resets the form: empty table, empty name.
        File.WriteAllLines(DialogFile, {"FileVersion=2000", "T3", "C3", "A", "10", "3", "10", "", "", "", "P1;0;0;0;", "P2;100;0"})
        Form.ButOpen.PerformClick()
        Assert.Single(Messages)
        Assert.Equal(0, Form.ListISO.Items.Count)
        Assert.Equal("", Form.TxtNomTube.Text)
    End Sub

    ' A probed square tube as the host leaves it: the group at sequence index 3, cylinders with measured
    ' radii, intersection points with their nominals and measured positions.
    Private Function WriteMeasuredDocument() As String
        Dim file As String = Path.Combine(Dir, "tube.sydoc")
        Dim pts = {"InterPlaneLine_ ""Point 1""", "0 0 0", "0.1 0 0",
                   "Inter2Lines3D_ ""Point 2""", "100 0 0", "100.2 0 0",
                   "Inter2Lines3D_ ""Point 3""", "100 100 0", "100 100.3 0",
                   "InterPlaneLine_ ""Point 4""", "100 100 100", "100 100 100.4"}
        ' The group "Palpage" follows two items, so it sits at sequence index 3. It holds the
        ' start plane, three cylinders with measured radius 5.1, the end plane and then the
        ' points.
        Dim lines As New List(Of String) From {"document ""Tube""", "measure ""Mesure 1""", "item pwi_ent_DatumImplicitPCS_ ""PCS""",
            "item pwi_ent_ActiveAlignment_ ""Active""", "group pwi_grp_GeometricGroup_ ""Palpage""", "item pwi_ent_Plane_Probed_ ""Plan debut"""}
        For i As Integer = 1 To 3
            lines.AddRange({"item pwi_ent_Feat_Cylinder_ ""Cylindre " & i & """", "nominal Radius 5", "measured Radius 5.1"})
        Next
        lines.Add("item pwi_ent_Plane_Probed_ ""Plan fin""")
        ' pts is read in triples of type and name, nominal and measured. Each measured point is
        ' moved along one axis by 0.1 to 0.4, and each point item ends with "usenominals".
        For i As Integer = 0 To 11 Step 3
            lines.AddRange({"item pwi_ent_Point_" & pts(i), "nominal Point " & pts(i + 1), "measured Point " & pts(i + 2), "usenominals"})
        Next
        lines.Add("end")
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    Private Function ItemsOf(group As Object) As List(Of SylaDor.SequenceItem)
        ' group is late bound, so the same call serves a Document and a group item.
        Return CType(group.SequenceItems, IEnumerable).Cast(Of SylaDor.SequenceItem)().ToList()
    End Function

    <Fact>
    Public Sub CreateSession_BuildsPlanesCylindersPointsBestFitAndResults()
        StartForm()
        FillTable(Square)
        Form.ButCreateSylaDorTree.PerformClick()
        Dim doc As SylaDor.Document = SylaDor.ApplicationClass.Instance.ActiveDocument
        Dim group As SylaDor.SequenceItem = ItemsOf(doc).First(Function(i) i.ItemType = SylaDor.PWI_EntityItemType.pwi_grp_GeometricGroup_)
        Dim probing = ItemsOf(group)
        Assert.Equal(2, probing.Where(Function(i) i.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Plane_Probed_).Count())
        Assert.Equal(3, probing.Where(Function(i) i.ItemType = SylaDor.PWI_EntityItemType.pwi_ent_Feat_Cylinder_).Count())
        ' The middle straight runs from (100,0,0) to (100,100,0), trimmed by both 10 setbacks.
        Dim cyl As SylaDor.Feat_Cylinder = group.SequenceItems("Cylindre 2-3")
        Assert.Equal({100.0, 50.0, 0.0}, {cyl.ParameterBasePoint.Point.X, cyl.ParameterBasePoint.Point.Y, cyl.ParameterBasePoint.Point.Z})
        Assert.Equal(1.0, cyl.PropertyDirection.Nominal(1), 9)
        Dim pt3 As SylaDor.Point_Inter2Lines3D = group.SequenceItems("Point 3")
        Assert.Equal({100.0, 100.0, 0.0}, {pt3.PropertyPoint.Nominal(0), pt3.PropertyPoint.Nominal(1), pt3.PropertyPoint.Nominal(2)})
        Assert.Equal({"Point 1", "Point 2", "Point 3", "Point 4"}, probing.Where(Function(i) i.Name.StartsWith("Point")).Select(Function(i) i.Name).ToArray())
        Assert.Equal(SylaDor.PWI_EntityItemType.pwi_alg_BestfitFromPoints_, doc.SequenceItems("Best fit tube").ItemType)
        Dim pos3 As SylaDor.Meas_RelativePosition = doc.SequenceItems("Résultats").SequenceItems("Position 3")
        Assert.Equal({100.0, 100.0, 0.0}, {pos3.PropertyRelativePosition.Nominal(0), pos3.PropertyRelativePosition.Nominal(1), pos3.PropertyRelativePosition.Nominal(2)})
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub UsePWI_TakesOverTheMeasuredDocument_AndFillsTheTable()
        StartForm()
        ' The measured document must be open in the host before btnUsePWI, and the bend radius of
        ' 10 lets the table compute its lengths.
        SylaDor.ApplicationClass.Instance.Documents.Open(WriteMeasuredDocument())
        Form.ButNew.PerformClick()
        Form.TxtRayonConstant.Text = "10"
        Form.btnUsePWI.PerformClick()
        ' The X column takes the nominals: the measured 0.1 and 100.2 would have given 0.10 and
        ' 100.20.
        Assert.Equal({"0.00", "100.00", "100.00", "100.00"}, Form.ListISO.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(1).Text).ToArray())
        Assert.Equal("100.00", Cell(Form.ListISO, 3, 3))
        Assert.Equal("3", Form.TxtNbLongueursDroites.Text)
        ' The diameter field gets the 5.1 written as the cylinders' measured radius.
        Assert.Equal("5.1", Form.TxtDiamTube.Text)
        Assert.Equal("80.00", Cell(Form.ListISO, 2, 4))
        Dim doc As SylaDor.Document = SylaDor.ApplicationClass.Instance.ActiveDocument
        Assert.Equal(SylaDor.PWI_EntityItemType.pwi_alg_BestfitFromPoints_, doc.SequenceItems("Best fit tube").ItemType)
        ' One Position result is created for each of the four points.
        Assert.Equal(4, ItemsOf(doc.SequenceItems("Résultats")).Where(Function(i) i.Name.StartsWith("Position")).Count())
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub LoadResults_GivesDeviations_AndNominalMeasuredDeltaLTA()
        StartForm()
        SylaDor.ApplicationClass.Instance.Documents.Open(WriteMeasuredDocument())
        Form.TxtDiamTube.Text = "10"
        Form.TxtRayonConstant.Text = "10"
        Form.TabControl.SelectedTab = Form.TabResult
        Form.ButLoadCurrentSession.PerformClick()
        Assert.Equal(4, Form.ListResult.Items.Count)
        ' Point 2: nominal 100, measured 100.2; deviations are nominal less measured.
        Assert.Equal({"100.00", "100.20", "-0.20", "0.20"}, {Cell(Form.ListResult, 1, 1), Cell(Form.ListResult, 1, 7), Cell(Form.ListResult, 1, 13), Cell(Form.ListResult, 1, 16)})
        Assert.Equal({"80.00", "-90.00", "90.00"}, {Cell(Form.ListResult, 2, 4), Cell(Form.ListResult, 2, 5), Cell(Form.ListResult, 2, 6)})
        ' For the bent rows 1 and 2, columns 17 to 19 equal nominal (columns 4 to 6) less measured
        ' (columns 10 to 12) for length, twist and angle, rounded to two decimals.
        For row As Integer = 1 To 2
            For k As Integer = 0 To 2
                Dim delta As Double = CDbl(Cell(Form.ListResult, row, 4 + k)) - CDbl(Cell(Form.ListResult, row, 10 + k))
                Assert.Equal(Math.Round(delta, 2), CDbl(Cell(Form.ListResult, row, 17 + k)), 2)
            Next
        Next
        ' The measured corners 2 and 3 moved by 0.2 in X and 0.3 in Y, which changes row 2's
        ' straight and so its length delta.
        Assert.NotEqual("0.00", Cell(Form.ListResult, 2, 17))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub ExportResults_WritesAnXlsx_AndFallsBackToCsv()
        StartForm()
        SylaDor.ApplicationClass.Instance.Documents.Open(WriteMeasuredDocument())
        Form.TxtNomTube.Text = "T9"
        Form.TxtDiamTube.Text = "10"
        Form.TxtRayonConstant.Text = "10"
        Form.TabControl.SelectedTab = Form.TabResult
        Form.ButLoadCurrentSession.PerformClick()
        ' The workbook is written into the folder named by EXCEL_STANDIN_DIR, and the test reads
        ' the single .xlsx found there with ClosedXML.
        Environment.SetEnvironmentVariable("EXCEL_STANDIN_DIR", Path.Combine(Dir, "xl"))
        Try
            Form.ButExportData.PerformClick()
            ' Row 14 holds the table's headers, cell (2, 5) the tube name and row 17 the row for
            ' Point 2.
            Dim book As New ClosedXML.Excel.XLWorkbook(Directory.GetFiles(Path.Combine(Dir, "xl"), "*.xlsx").Single())
            Dim sheet = book.Worksheet(1)
            Assert.Equal("T9", sheet.Cell(2, 5).GetString())
            Assert.Equal(Form.ListResult.Columns(0).Text, sheet.Cell(14, 1).GetString())
            Assert.Equal("Point 2", sheet.Cell(17, 1).GetString())
            Assert.Equal("100.20", sheet.Cell(17, 8).GetString())
            Assert.Empty(Messages)

            ' No Excel to write to: the program writes the table to a CSV file instead.
            IO.File.WriteAllText(Path.Combine(Dir, "blocked"), "")
            Environment.SetEnvironmentVariable("EXCEL_STANDIN_DIR", Path.Combine(Dir, "blocked", "xl"))
            DialogFile = Path.Combine(Dir, "results.csv")
            Form.ButExportData.PerformClick()
            Dim csv = IO.File.ReadAllLines(DialogFile)
            ' Four lines for the four result rows, with no header line, so Point 2 is at index 1
            ' with its nominal X, Y and Z first.
            Assert.Equal(4, csv.Length)
            Assert.StartsWith("Point 2,100.00,0.00,0.00,", csv(1))
        Finally
            ' Cleared in Finally, so a failed assertion still leaves no folder setting for later
            ' tests.
            Environment.SetEnvironmentVariable("EXCEL_STANDIN_DIR", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub AboutAndHelpMenu_ShowTheAboutBox()
        StartForm()
        ' The About button shows the program's default AboutBox1. Its context menu has two items,
        ' and the handler called with the second ("'i'") shows the same box again.
        Form.ButAbout.PerformClick()
        Application.DoEvents()
        Assert.True(SylaDorTube.My.MyProject.Forms.AboutBox1.Visible)
        Assert.StartsWith("About ", SylaDorTube.My.MyProject.Forms.AboutBox1.Text)
        SylaDorTube.My.MyProject.Forms.AboutBox1.Close()
        Dim menu As ContextMenuStrip = Form.ButAbout.ContextMenuStrip
        Assert.Equal({"'?'", "'i'"}, menu.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray())
        Invoke(Form, "oContextMenuStrip_ItemClicked", menu, New ToolStripItemClickedEventArgs(menu.Items(1)))
        Application.DoEvents()
        Assert.True(SylaDorTube.My.MyProject.Forms.AboutBox1.Visible)
        SylaDorTube.My.MyProject.Forms.AboutBox1.Close()
    End Sub

End Class
