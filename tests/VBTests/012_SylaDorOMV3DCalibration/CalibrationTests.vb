Imports SylaDorOMV_3D_Calibration

''' <summary>
''' 012: the calibration form on the running host (OMV edition set by the test) with a document of
''' calibration spheres.
''' </summary>
Public Class CalibrationTests

    ''' <summary>
    ''' The program's shared data folder under the machine-wide application data folder. The
    ''' settings file, error maps and user templates used below all live here, so tests must clean
    ''' up after themselves.
    ''' </summary>
    Private Shared ReadOnly sSylaDorData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Autodesk", "SylaDor")
    Private Shared ReadOnly sSettingsFile As String = Path.Combine(sSylaDorData, "PICalSettings.dat")

    ''' <summary>
    ''' Sphere 1 is built to fail. Its centre is off by 0.02 and -0.015 against ±0.01, its radius by
    ''' -0.01 against ±0.005, and its sphericity is 0.003. Sphere 2 is within tolerance: centre off
    ''' 0.001, radius exact.
    ''' </summary>
    Private Shared ReadOnly sSphere1() As String = {
        "  item pwi_ent_Feat_Sphere_ ""Sphere 1""", "    nominal Radius 12.7", "    measured Radius 12.69", "    tolerance Radius -0.005 0.005",
        "    nominal Centre 0 0 0", "    measured Centre 0.02 -0.015 -25.3", "    tolerance Centre -0.01 0.01", "    measured Sphericity 0.003",
        "    move 0 0 20 0 0 -1"}
    Private Shared ReadOnly sSphere2() As String = {
        "  item pwi_ent_Feat_Sphere_ ""Sphere 2""", "    nominal Radius 12.7", "    measured Radius 12.7", "    tolerance Radius -0.005 0.005",
        "    nominal Centre 0 0 0", "    measured Centre 0.001 0 0", "    tolerance Centre -0.01 0.01", "    move 0 0 20 0 0 -1"}

    ''' <summary>
    ''' Every sphere's lines go into a single geometric group "Spheres", closed by one "end".
    ''' </summary>
    Private Shared Function Spheres(ByVal sFolder As String, ByVal ParamArray sSpheres()() As String) As SylaDor.Document
        Dim sLines As New List(Of String) From {"measure ""Measure 1""", "group pwi_grp_GeometricGroup_ ""Spheres"""}
        For Each s In sSpheres
            sLines.AddRange(s)
        Next
        sLines.Add("end")
        Return SmallHost.OpenDocument(sFolder, sLines.ToArray())
    End Function

    ''' <summary>Starts the form behind the edition gate, with no template-list setting saved.</summary>
    Private Shared Function StartForm() As Form1
        ' The edition must be set before the form is built, because the form starts behind the
        ' edition gate.
        SylaDor.ApplicationClass.SetProductTypeForTest(SylaDor.lcnProductType.lcnPRODUCT_TYPE_ULTIMATE_OMV)
        ' Removing the settings file makes each form start from the preinstalled template list;
        ' the delete does not fail when the file is absent.
        File.Delete(sSettingsFile)
        Dim frm As New Form1
        ' Any dialog the form raises while starting is closed and its text ignored.
        SmallHost.ClosingDialogs(Sub() frm.Show())
        Return frm
    End Function

    Private Shared Function Calibrate(ByVal frm As Form1, ByVal iStage As Integer) As List(Of String)
        ' Stages are numbered from 1, while the combo's index starts at 0.
        frm.StageComboBox.SelectedIndex = iStage - 1
        Return SmallHost.ClosingDialogs(Sub() frm.CalibrateButton.PerformClick())
    End Function

    <Fact>
    Public Sub Calibrate_Stages1To4_WriteTheStagePrograms_WithTheStageMaths()
        Dim sFolder As String = SmallHost.NewTestFolder()
        ' The returned document is not kept; the form works on the open document without being
        ' handed it.
        Spheres(sFolder, sSphere1)
        Dim frm As Form1 = StartForm()
        Try
            Assert.Equal("Fanuc", frm.ControllerComboBox.Text)
            For iStage As Integer = 1 To 4
                ' Dialog texts are joined with "|" so that one substring check covers all of them.
                Assert.Contains("Stage" & iStage & ".txt & OMVCALIB.txt has been created.", String.Join("|", Calibrate(frm, iStage)))
            Next
            ' The stage programs are written to an OMVCalibration folder inside the document's
            ' folder.
            Dim sOut As String = Path.Combine(sFolder, "OMVCalibration")
            ' Stage 1: the tip radius (card diameter 6.0) is the effective radius.
            Assert.Contains("#502=3.0000 ", File.ReadAllText(Path.Combine(sOut, "Stage1.txt")))
            ' Stage 2: offsets = -measured centre X, Y; Re = 3.0 - (12.7 - 12.69).
            Dim s2 As String = File.ReadAllText(Path.Combine(sOut, "Stage2.txt"))
            ' X offset -0.02 and Y offset -(-0.015) = 0.015; the radius is 3.0 - 0.01 = 2.99.
            Assert.Contains("#500=-0.0200 ", s2) : Assert.Contains("#501=0.0150 ", s2) : Assert.Contains("#502=2.9900 ", s2)
            ' Stage 3: Zd = measured centre Z, the offsets kept.
            Dim s3 As String = File.ReadAllText(Path.Combine(sOut, "Stage3.txt"))
            Assert.Contains("#503=-25.3000 ", s3) : Assert.Contains("#500=-0.0200 ", s3) : Assert.Contains("STAGE 3)", s3)
            ' Stage 4: the fine offsets are added to the offsets and kept apart.
            Dim s4 As String = File.ReadAllText(Path.Combine(sOut, "Stage4.txt"))
            ' The same deviations are added again: -0.02 - 0.02 = -0.04 and 0.015 + 0.015 = 0.03.
            ' #504 and #505 hold the fine parts -0.02 and 0.015.
            Assert.Contains("#500=-0.0400 ", s4) : Assert.Contains("#501=0.0300 ", s4) : Assert.Contains("#504=-0.0200 ", s4) : Assert.Contains("#505=0.0150 ", s4)
            ' After stage 4, a pixel of the fourth stage picture is this green.
            Assert.Equal(Color.FromArgb(0, 176, 0).ToArgb(), CType(frm.PictureBox4.Image, Bitmap).GetPixel(5, 5).ToArgb())
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Check_ReportsEachTip_AndTheStylusTypeDecidesHowManySpheres()
        Spheres(SmallHost.NewTestFolder(), sSphere1, sSphere2)
        Dim frm As Form1 = StartForm()
        Try
            ' A single tip allows one sphere only.
            Assert.Contains("Error Code 13", SmallHost.ClosingDialogs(Sub() frm.CheckButton.PerformClick()).Single())
            ' The offset-star stylus takes one sphere per tip, so the same two spheres now pass
            ' the count check.
            frm.OffsetStarToolStripMenuItem.PerformClick()
            Dim sResult As String = SmallHost.ClosingDialogs(Sub() frm.CheckButton.PerformClick()).Single()
            ' Tip 1 is Sphere 1, failing position, size and form in that order. Tip 2 is Sphere 2,
            ' which passes.
            Assert.Equal("Tip 1 - Position tolerance fail" & vbNewLine & "Tip 1 - Dimensional tolerance fail" & vbNewLine & "Tip 1 - Form tolerance fail" & vbNewLine &
                         "Tip 2 - Calibrated within the sphere measurement tolerance" & vbNewLine, sResult)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ErrorMap_IsShownEachSecond_DisabledAndEnabled_AndBlocksCalibration()
        Dim oDoc As SylaDor.Document = Spheres(SmallHost.NewTestFolder(), sSphere1)
        ' A unique probe name keeps this test's map files apart from any others in the shared
        ' folder.
        Dim sProbe As String = "CalTest" & Guid.NewGuid().ToString("N")
        ' The map file is matched on the tip name's part before " - Tip 1", as the .pem named
        ' after sProbe shows.
        oDoc.Simulator.ProbeDatabase.Carriage.ActiveTip.SmartName = sProbe & " - Tip 1"
        Dim sMaps As String = Path.Combine(sSylaDorData, "OMVProbeErrorMaps")
        Directory.CreateDirectory(sMaps)
        Dim sPem As String = Path.Combine(sMaps, sProbe & ".pem"), sTmp As String = Path.Combine(sMaps, sProbe & ".tmp")
        File.WriteAllText(sPem, "0 0 1 0.002")
        Dim frm As Form1 = StartForm()
        Try
            Assert.Equal("Active", frm.ErrorMapStatus.Text)
            ' Calibration is refused with Error Code 18 while a map is active.
            Assert.Contains("Error Code 18", Calibrate(frm, 1).Single())
            ' Pumping messages for just over a second lets the once-a-second status refresh run,
            ' after which the Calibrate button reads as disabled.
            SmallHost.PumpFor(1300)
            Assert.False(frm.CalibrateButton.Enabled)

            frm.DisableErrorMapToolStripMenuItem.PerformClick()
            Assert.True(File.Exists(sTmp) AndAlso Not File.Exists(sPem))
            SmallHost.PumpFor(1300)
            ' The status text changes only after the timed refresh, not at the moment of the
            ' click.
            Assert.Equal("Disabled", frm.ErrorMapStatus.Text)
            Assert.True(frm.CalibrateButton.Enabled)

            frm.EnableErrorMapToolStripMenuItem.PerformClick()
            Assert.True(File.Exists(sPem) AndAlso Not File.Exists(sTmp))
            ' Unlike disabling, enabling updates the status at once, without pumping.
            Assert.Equal("Active", frm.ErrorMapStatus.Text)
        Finally
            frm.Dispose()
            ' Both names are deleted because the map sits in the shared folder, whichever name it
            ' ended with.
            File.Delete(sPem) : File.Delete(sTmp)
        End Try
    End Sub

    <Fact>
    Public Sub TemplateList_WritesTheSettingsFile_AndListsThatListsControllers()
        Spheres(SmallHost.NewTestFolder(), sSphere1)
        Dim sUserTemplates As String = Path.Combine(sSylaDorData, "OMV_CalibrationTemplates")
        ' Records whether the templates folder already existed, so cleanup removes only what this
        ' test made.
        Dim bCreated As Boolean = Not Directory.Exists(sUserTemplates)
        ' Each subfolder of the user templates folder becomes a controller entry.
        Directory.CreateDirectory(Path.Combine(sUserTemplates, "SmallTestController"))
        Dim frm As Form1 = StartForm()
        Try
            frm.UserToolStripMenuItem.PerformClick()
            ' Choosing user templates writes the settings file: the templates path, then "END".
            Assert.Equal({"TemplatesPath = " & Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Autodesk\SylaDor\OMV_CalibrationTemplates", "END"}, File.ReadAllLines(sSettingsFile))
            Assert.Contains("SmallTestController", frm.ControllerComboBox.Items.Cast(Of String))
            frm.PreinstalledToolStripMenuItem.PerformClick()
            ' Switching back to preinstalled leaves Fanuc as the only controller.
            Assert.Equal({"Fanuc"}, frm.ControllerComboBox.Items.Cast(Of String).ToArray())
        Finally
            frm.Dispose()
            File.Delete(sSettingsFile)
            Directory.Delete(Path.Combine(sUserTemplates, "SmallTestController"))
            If bCreated Then Directory.Delete(sUserTemplates)
        End Try
    End Sub

    <Fact>
    Public Sub About_ShowsTheProgramsAboutBox()
        Spheres(SmallHost.NewTestFolder(), sSphere1)
        Dim frm As Form1 = StartForm()
        Try
            frm.AboutToolStripMenuItem.PerformClick()
            ' Single also checks that exactly one about box is open.
            Dim oAbout As AboutBox1 = Application.OpenForms.OfType(Of AboutBox1).Single()
            Assert.Equal("SylaDor OMV Probe Calibrate", oAbout.LabelProductName.Text)
            ' The about box is a separate open form, so it is closed on its own before the main
            ' form is disposed.
            oAbout.Close()
        Finally
            frm.Dispose()
        End Try
    End Sub

End Class
