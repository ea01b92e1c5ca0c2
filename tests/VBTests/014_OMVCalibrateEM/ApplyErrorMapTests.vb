Imports OMVCalibrateEM

''' <summary>
''' 014: the error map of the active probe applied to an MSR file, from the command line
''' (Module1.Main) and from the form, on the running host.
''' </summary>
Public Class ApplyErrorMapTests

    ''' <summary>
    ''' The folder under the machine-wide application data where the error maps are found by probe
    ''' name. The tests write one .pem file per probe here and delete it in Finally, because the
    ''' folder outlives the run and is shared by every test.
    ''' </summary>
    Private Shared ReadOnly sMaps As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Autodesk", "SylaDor", "OMVProbeErrorMaps")

    ''' <summary>An MSR file (lower-case path, as Main passes it on) and the probe's error map; returns the MSR path.</summary>
    Private Shared Function Setup(ByVal sProbe As String, ByVal bOmvEdition As Boolean) As String
        ' Each call gets its own temp folder, so the MSR file and the derived "_EM" destination
        ' never clash between tests.
        Dim sFolder As String = SmallHost.NewTestFolder()
        Dim oDoc As SylaDor.Document = SmallHost.OpenDocument(sFolder, "measure ""Measure 1""")
        oDoc.Simulator.ProbeDatabase.Carriage.ActiveTip.SmartName = sProbe & " - Tip 1"
        ' The OMV edition is set only on request. The arguments test starts without it, to check
        ' that nothing is written.
        If bOmvEdition Then SylaDor.ApplicationClass.SetProductTypeForTest(SylaDor.lcnProductType.lcnPRODUCT_TYPE_ULTIMATE_OMV)
        Directory.CreateDirectory(sMaps)
        ' Each map row gives a direction I J K and an error E. The three directions match the
        ' normals used by the points below.
        File.WriteAllLines(Path.Combine(sMaps, sProbe & ".pem"), {"# I J K E", "0 0 1 0.01", "1 0 0 0.02", "0 1 0 0.03"})
        Dim sMsr As String = Path.Combine(sFolder, "part.msr")
        ' The MSR file has a comment line, two six-value points (XYZ then IJK), a five-value line
        ' and END. Only the two six-value lines are expected to change.
        File.WriteAllLines(sMsr, {"# part 1", "10 0 5 0 0 1", "0 20 5 1 0 0", "1 2 3 4 5", "END"})
        ' The destination is static state of the program. Clearing it keeps a value left by an
        ' earlier test from passing the check on the derived path.
        Module1.sDestinationMSRFile = Nothing
        Return sMsr
    End Function

    ''' <summary>Runs the program's Main; its Application.Exit leaves a quit message that a later dialog of this test process would take, so it is taken here.</summary>
    Private Shared Sub RunMain(ByVal ParamArray sArgs() As String)
        Module1.Main(sArgs)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Worked numbers: the point 10 0 5 has normal 0 0 1, which meets the map error 0.01, so Z
    ''' becomes 4.99. The point 0 20 5 has normal 1 0 0, which meets 0.02, so X becomes -0.02. Other
    ''' lines are kept as written.
    ''' </summary>
    Private Shared ReadOnly sCorrected() As String = {"# part 1", "10.0000 0.0000 4.9900 0.0000 0.0000 1.0000", "-0.0200 20.0000 5.0000 1.0000 0.0000 0.0000", "1 2 3 4 5", "END"}

    <Fact>
    Public Sub Silent_CorrectsThePointsByTheProbesErrorMap_IntoTheDestinationFile()
        ' A GUID in the probe name keeps each test's map file apart from other tests and from
        ' files left by earlier runs.
        Dim sProbe As String = "emtest" & Guid.NewGuid().ToString("N")
        Dim sMsr As String = Setup(sProbe, True)
        Try
            RunMain({"-S", "-SOURCE:" & sMsr})
            Assert.Equal(Path.Combine(Path.GetDirectoryName(sMsr), "part_EM.msr"), Module1.sDestinationMSRFile)
            Assert.Equal(sCorrected, File.ReadAllLines(Module1.sDestinationMSRFile))
        Finally
            File.Delete(Path.Combine(sMaps, sProbe & ".pem"))
        End Try
    End Sub

    <Fact>
    Public Sub Arguments_EchoMissingSourceAndEditionAreChecked()
        Dim sProbe As String = "emtest" & Guid.NewGuid().ToString("N")
        Dim sMsr As String = Setup(sProbe, False)
        Dim sDest As String = Path.Combine(Path.GetDirectoryName(sMsr), "part_EM.msr")
        Try
            ' -d echoes the arguments as typed; without the OMV edition nothing is written.
            Assert.Equal({"Arguments" & vbNewLine & "-d" & vbNewLine & "-s" & vbNewLine & "-source:" & sMsr & vbNewLine},
                         SmallHost.ClosingDialogs(Sub() RunMain({"-d", "-s", "-source:" & sMsr})).ToArray())
            Assert.False(File.Exists(sDest))
            ' The edition is set between the two runs, so the second run gets past the edition
            ' check and reaches the source-file check.
            SylaDor.ApplicationClass.SetProductTypeForTest(SylaDor.lcnProductType.lcnPRODUCT_TYPE_ULTIMATE_OMV)
            Assert.Equal({"Source File Not Found" & vbNewLine & sMsr & ".missing"},
                         SmallHost.ClosingDialogs(Sub() RunMain({"-s", "-source:" & sMsr & ".missing"})).ToArray())
            Assert.False(File.Exists(sDest))
        Finally
            File.Delete(Path.Combine(sMaps, sProbe & ".pem"))
        End Try
    End Sub

    <Fact>
    Public Sub NoArguments_OpensTheForm_WhoseApplyWritesTheFile_AndWhoseClosingEndsTheProgram()
        Dim sProbe As String = "emtest" & Guid.NewGuid().ToString("N")
        Dim sMsr As String = Setup(sProbe, True)
        Dim sDest As String = Path.Combine(Path.GetDirectoryName(sMsr), "corrected.msr")
        Dim sShown As New List(Of String)
        ' With no arguments, Main shows the form and runs its loop until the form closes. The test
        ' therefore drives the form from a timer that fires inside that loop.
        Dim oDriver As New Timer With {.Interval = 200}
        AddHandler oDriver.Tick, Sub()
                                     ' The timer is stopped first, so the handler runs once even
                                     ' though ClosingDialogs pumps messages while it waits.
                                     oDriver.Stop()
                                     Dim frm As Form1 = Application.OpenForms.OfType(Of Form1).Single()
                                     frm.txtSource.Text = sMsr
                                     frm.txtDestination.Text = sDest
                                     sShown.AddRange(SmallHost.ClosingDialogs(Sub() frm.btnApply.PerformClick()))
                                     ' Closing the form ends Main, which returns control to the
                                     ' test after RunMain.
                                     frm.Close()
                                 End Sub
        Try
            oDriver.Start()
            RunMain()
            Assert.Equal(sCorrected, File.ReadAllLines(sDest))
            ' Only the two six-value points count as corrected; the five-value line is not
            ' counted.
            Assert.Contains("2 points corrected", sShown.Single())
        Finally
            File.Delete(Path.Combine(sMaps, sProbe & ".pem"))
        End Try
    End Sub

End Class
