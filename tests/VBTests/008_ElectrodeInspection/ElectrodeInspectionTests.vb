Imports System.Linq
Imports System.Reflection
Imports Electrode_Inspection

''' <summary>
''' xUnit makes a new instance of this class for each test and disposes it afterwards. Each test
''' therefore starts without the default form instances or open forms that an earlier test left
''' behind.
''' </summary>
Public Class ElectrodeInspectionTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        DropForms()
    End Sub

    <Fact>
    Public Sub Start_WithoutConfig_WritesTheDefaultConfigAndOffersPresetting()
        ' Passing Nothing makes WithConfig delete the config file, so showing the form meets no
        ' file at all.
        WithConfig(Nothing,
            Sub()
                Dim frm As frmElectrodeInspection = MainForm()
                ' With no file, Show writes the default config and opens exactly one message box;
                ' ClosingMessageBoxes closes it and the count of 1 is the check.
                Assert.Equal(1, ClosingMessageBoxes(Sub() frm.Show()))
                Dim lines As String() = File.ReadAllLines(ConfigFile)
                ' Config lines are read by zero-based index. Index 11 is NumberOfDays and index
                ' 31, the last of the 32 default lines, is RobotRotationAngle, so the written
                ' default must keep Config's order and length.
                Assert.Equal("NumberOfDays = 3", lines(11))
                Assert.Equal("RobotRotationAngle = 180", lines(31))
                Assert.True(frm.Visible)
                Assert.True(frm.radPresetting.Checked)
                Assert.Equal(180.0, frmElectrodeInspection.RobotRotationAngle)
            End Sub)
    End Sub

    <Fact>
    Public Sub Config_IsReadByLinePosition_AndTheFlavourSetsTheTasks()
        WithConfig(Config("ElectrodeFlavour = GF", "PPathSafeZ = 12.5", "NumberOfDays = 7"),
            Sub()
                Dim frm As frmElectrodeInspection = MainForm()
                ' ParseConfig is called directly, without Show, so only the parsing and the shared
                ' fields it fills are exercised.
                frm.ParseConfig()
                Assert.Equal("GF", frmElectrodeInspection.ElectrodeFlavour)
                Assert.Equal(12.5, frmElectrodeInspection.dblPPathSafeZ)
                Assert.Equal(7D, frmElectrodeInspection.NumberOfDays)
                ' Runs after ParseConfig so that the GF flavour just read decides the options:
                ' reuse-PWI is disabled and CAD inspection becomes the checked choice.
                frm.RelevantOptionsForElectrodeFlavour()
                Assert.False(frm.radReusePWI.Enabled)
                Assert.True(frm.radCADInspecttion.Checked)
                ' A line without "=" gives its own trimmed text: " NoEquals " returns "NoEquals".
                Assert.Equal("NoEquals", frm.GetValue(" NoEquals "))
            End Sub)
    End Sub

    <Fact>
    Public Sub Options_ShowsItsPagesAndOkRewritesTheConfig()
        Dim sFolder As String = NewFolder()
        Dim sMat As String = Path.Combine(sFolder, "E1.mat")
        File.WriteAllText(sMat, "T 0 0 0")
        WithConfig(Config(),
            Sub()
                ' ParseConfig fills the shared settings first; the dialog shows them and OK writes
                ' them back.
                MainForm().ParseConfig()
                Dim dlg As dlgOptions = Forms.dlgOptions
                dlg.Show()
                ' The tree holds four top nodes in this order, and the group shown follows the
                ' selected node: node 2, "Alignments", shows grp2Alignments and hides
                ' grp0Prefixes.
                Assert.Equal({"Job details", "Export results", "Alignments", "CAD inspection"}, dlg.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
                dlg.TreeView1.SelectedNode = dlg.TreeView1.Nodes(2)
                Assert.True(dlg.grp2Alignments.Visible)
                Assert.False(dlg.grp0Prefixes.Visible)
                dlg.txtPrefixElectrode.Text = "Q"
                dlg.txtResultsFolder.Text = sFolder
                dlg.txtE_alignment.Text = sMat
                ' OK rewrites the config at fixed indexes, E_alignment at 6, PrefixElectrode at 13
                ' and ResultsFolder at 16. It also updates the main form's shared sPrefix_e and
                ' ExportResultsTo.
                dlg.btnOK.PerformClick()
                Dim lines As String() = File.ReadAllLines(ConfigFile)
                Assert.Equal("E_alignment = " & sMat, lines(6))
                Assert.Equal("PrefixElectrode = Q", lines(13))
                Assert.Equal("ResultsFolder = " & sFolder, lines(16))
                Assert.Equal("Q", frmElectrodeInspection.sPrefix_e)
                Assert.Equal(sFolder, frmElectrodeInspection.ExportResultsTo)
            End Sub)
    End Sub

    <Fact>
    Public Sub Presetting_MeasuresTheTemplateAndExportsTheResultsFile()
        Dim sFolder As String = NewFolder()
        Dim sMat As String = Path.Combine(sFolder, "E1.mat")
        File.WriteAllLines(sMat, {"T 100 200 0", "*"})
        ' With job details in the file name, the export goes to E123_P4_results.txt, built from
        ' the session and pallet names set below, rather than to results.txt.
        WithConfig(Config("IncludeJobDetailsInExportFileName = True", "E_Alignment = " & sMat, "ResultsFolder = " & sFolder, "ExportResultsToNonExistingFileName = results.txt"),
            Sub()
                MainForm().ParseConfig()
                frmElectrodeInspection.sSessionName = "E123"
                frmElectrodeInspection.sPalletName = "P4"
                Dim edm As frmPI2EDM = Forms.frmPI2EDM
                ' sApplicationPath is private to frmPI2EDM, so reflection sets it to the same
                ' folder that MainForm gives App_path.
                GetType(frmPI2EDM).GetField("sApplicationPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(edm, AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
                edm.Show()
                Assert.Equal("Electrode", edm.Combo1.Text)
                ' Command1 comes before btnMeasure. Measuring opens diaNominals, which shows the
                ' session name E123.
                edm.Command1.PerformClick()
                edm.btnMeasure.PerformClick()
                Dim nominals As diaNominals = Forms.diaNominals
                Assert.Equal("E123", nominals.Label10.Text)
                nominals.btnCarryOn.PerformClick()
                ' btnCarryOn runs the template's measure to the MEASURED state. The X of 100
                ' checked next is the first value after "T" in the .mat file.
                Assert.Equal(SylaDor.PWI_MeasureState.pwi_ms_MEASURED, nominals.oDoc.ActiveMeasure.MeasureState)
                ' The chuck file was loaded into the template's first alignment.
                Assert.Equal(100.0, CType(nominals.oDoc.SequenceItems("CHUCK"), SylaDor.IAlignmentUserDefined).ParameterTransformation.matrix.Transform.origin.X, 6)
                ' Touching Forms.diaResults creates the default instance first. The form that
                ' btnResults opens is then found as the other open diaResults.
                Dim unused As diaResults = Forms.diaResults
                nominals.btnResults.PerformClick()
                Dim results As diaResults = Application.OpenForms.OfType(Of diaResults)().First(Function(f) f IsNot Forms.diaResults)
                Assert.Equal("30.000", results.txC.Text)
                ' OK_Button appends the result line, with three decimals per axis, to the
                ' job-named file in ResultsFolder.
                results.OK_Button.PerformClick()
                Assert.Contains("X=10.500 Y=-3.250 Z=52.100 C=30.000 U=0", File.ReadAllText(Path.Combine(sFolder, "E123_P4_results.txt")))
            End Sub)
    End Sub

    <Fact>
    Public Sub Results_OffsetIsAdded_AndTheOpsExportAppendsOneLinePerExport()
        Dim sFolder As String = NewFolder()
        WithConfig(Config("ElectrodeFlavour = OPS Ingersoll", "AllowOffset = True", "ResultsFolder = " & sFolder, "ExportResultsToNonExistingFileName = ops.txt"),
            Sub()
                MainForm().ParseConfig()
                frmElectrodeInspection.sSessionName = "E7"
                frmElectrodeInspection.sPalletName = "P2"
                ' The nominal values go straight onto the default diaNominals, and diaResults
                ' takes them from there; no measurement runs.
                With Forms.diaNominals
                    .sX = "1.5" : .sY = "2" : .sZ = "3" : .sC = "90"
                    .strElectrName = "E7" : .strElectrPalletType = "P2"
                End With
                Dim res As New diaResults
                res.Show()
                res.txOffsetZ.Text = "0.5"
                ' Button4 adds the Z offset: 3 + 0.5 gives 3.500, shown with three decimals.
                res.Button4.PerformClick()
                Assert.Equal("3.500", res.txZ.Text)
                res.OK_Button.PerformClick()
                ' After one export the file holds two lines, and the result line, prefixed with
                ' session and pallet, comes second.
                res.Button1.PerformClick()
                Dim lines As String() = File.ReadAllLines(Path.Combine(sFolder, "ops.txt"))
                Assert.Equal(2, lines.Length)
                Assert.Equal("E7 P2 X=1.500 Y=2.000 Z=3.500 C=90.000 U=0", lines(1))
                ' Without job details nothing is written.
                res.Label6.Text = ""
                ' With Label6 empty, Button1 shows one message and appends nothing, so the file
                ' stays at two lines.
                Assert.Equal(1, ClosingMessageBoxes(Sub() res.Button1.PerformClick()))
                Assert.Equal(2, File.ReadAllLines(Path.Combine(sFolder, "ops.txt")).Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub RecalibrateChuck_OverwritesTheAlignmentFileOnlyAfterMeasuring()
        Dim sRoot As String = NewFolder()
        ' Each subfolder of CHUCKAlignmentsFolder is one alignment; C1 holds the E1.mat and E1.pwi
        ' pair.
        Directory.CreateDirectory(Path.Combine(sRoot, "C1"))
        Dim sMat As String = Path.Combine(sRoot, "C1", "E1.mat")
        File.WriteAllLines(sMat, {"T 0 0 0", "*"})
        ' The transformation ends with the translation 1 2 3, which is what the .mat file must
        ' carry after a successful recalibration.
        File.WriteAllLines(Path.Combine(sRoot, "C1", "E1.pwi"), {"document ""Chuck""", "item pwi_alg_FromGeometrics_ ""Chuck alignment""", "  parameter Transformation 1 0 0 0 1 0 0 0 1 1 2 3"})
        WithConfig(Config("CHUCKAlignmentsFolder = " & sRoot),
            Sub()
                MainForm().ParseConfig()
                Dim frm As frmAlignments = Forms.frmAlignments
                frm.Show()
                Assert.Equal("C1", frm.ComboBox1.Text)
                ' Backslashes are turned into slashes before comparing, so a path built with
                ' either separator matches sMat.
                Assert.Equal(sMat, frm.txAlignment.Text.Replace("\", "/"))
                frm.Button2.PerformClick()
                Dim app As New SylaDor.Application
                Assert.Equal(2, app.ActiveDocument.Measures.Count)
                ' Before any measuring, Button4 shows one message, leaves the active document with
                ' one measure and keeps the .mat file unchanged.
                Assert.Equal(1, ClosingMessageBoxes(Sub() frm.Button4.PerformClick()))
                Assert.Equal(1, app.ActiveDocument.Measures.Count)
                Assert.Equal("T 0 0 0", File.ReadAllLines(sMat)(0))
                frm.Button2.PerformClick()
                ' With the host command run here after the second Button2, the next Button4 does
                ' rewrite the file, and its line index 3 then holds the translation.
                app.ExecuteCommandID(35005)
                Assert.Equal(1, ClosingMessageBoxes(Sub() frm.Button4.PerformClick()))
                Assert.Equal("T 1 2 3", File.ReadAllLines(sMat)(3))
            End Sub)
    End Sub

End Class
