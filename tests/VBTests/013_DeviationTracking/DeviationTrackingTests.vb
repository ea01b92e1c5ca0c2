Imports System.Reflection
Imports Deviation_Tracking

''' <summary>
''' 013: the deviation form on the running host (Premium edition set by the test, device connected),
''' fed with points from the stand-in's CMM protocol.
''' </summary>
Public Class DeviationTrackingTests

    Private Shared Function StartForm(ByVal sUnits As String) As Form1
        Dim oDoc As SylaDor.Document = SmallHost.OpenDocument(SmallHost.NewTestFolder(), "units " & sUnits, "measure ""Measure 1""",
            "group pwi_grp_SurfPointsGuided_ ""Surface""", "  item pwi_srf_SurfacePointGuided_ ""SP1""", "    nominal Point 0 0 10", "    nominal Normal 0 0 1", "end",
            "item pwi_ent_Feat_Sphere_ ""Sphere 1""", "  nominal Radius 10", "  nominal Centre 50 0 0")
        SylaDor.ApplicationClass.SetProductTypeForTest(SylaDor.lcnProductType.lcnPRODUCT_TYPE_PREMIUM)
        Dim oApp As New SylaDor.Application
        oApp.CMMDriver.ActiveProtocol.Connected = True
        oDoc.ConnectedState = True
        Dim frm As New Form1
        SmallHost.ClosingDialogs(Sub() frm.Show())
        Return frm
    End Function

    ''' <summary>Unhooks the form from the host's events (it ends the program on some of them) and disposes it.</summary>
    Private Shared Sub Release(ByVal frm As Form1)
        For Each sName As String In {"pi", "doc", "oProtocol", "oCMMDriver", "oTrackingPoints"}
            frm.GetType().GetProperty(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).SetValue(frm, Nothing)
        Next
        frm.Dispose()
    End Sub

    ''' <summary>A probe centre (x, y, z) touched along (i, j, k), as the device reports it.</summary>
    Private Shared Sub Touch(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal i As Double, ByVal j As Double, ByVal k As Double)
        CType(New SylaDor.Application().CMMDriver.ActiveProtocol, CMMDRIVER3Lib.CMMProtocolClass).SimulateContactPoint(x, y, z, i, j, k)
    End Sub

    <Fact>
    Public Sub Surfaces_ContactPoints_ShowTheSignedDeviation_ColouredAgainstTheTolerances()
        Dim frm As Form1 = StartForm("millimetres")
        Try
            frm.rbAlignment.Checked = True
            Assert.True(frm.xyz.Visible)
            ' Probe radius 3: a centre at Z 13.1 touching down gives the contact Z 10.1, 0.1 outside the surface.
            Touch(0, 0, 13.1, 0, 0, -1)
            Assert.Equal({"0.1000", "10.1000"}, {frm.droT.Text, frm.txZ.Text})
            Assert.Equal(Color.Green, frm.droT.ForeColor)
            Touch(0, 0, 13.3, 0, 0, -1)
            Assert.Equal("0.3000", frm.droT.Text)
            Assert.Equal(Color.Red, frm.droT.ForeColor)
            Touch(0, 0, 12.7, 0, 0, -1)
            Assert.Equal("-0.3000", frm.droT.Text)
            Assert.Equal(Color.Blue, frm.droT.ForeColor)
            ' Farther than the 3 mm proximity: no value.
            Touch(0, 0, 20, 0, 0, -1)
            Assert.Equal("0.0000", frm.droT.Text)
            Assert.Equal(Color.Black, frm.droT.ForeColor)
        Finally
            Release(frm)
        End Try
    End Sub

    <Fact>
    Public Sub Item3D_FollowsTheActiveItem_AndXyzIsShownOnRequest()
        Dim frm As Form1 = StartForm("millimetres")
        Try
            Assert.False(frm.xyz.Visible)
            Assert.Equal(200, frm.Height)
            Dim oDoc As SylaDor.Document = New SylaDor.Application().ActiveDocument
            oDoc.ActiveItem = oDoc.SequenceItems("Sphere 1")
            Touch(63.05, 0, 0, -1, 0, 0)
            Assert.Equal("0.0500", frm.droT.Text)
            ' Only a sphere has a deviation in this mode.
            oDoc.ActiveItem = oDoc.SequenceItems("Surface")
            Touch(63.05, 0, 0, -1, 0, 0)
            Assert.Equal("0.0000", frm.droT.Text)
            frm.CheckBox2.Visible = True
            frm.CheckBox2.Checked = True
            Assert.True(frm.xyz.Visible)
            Assert.Equal(385, frm.Height)
        Finally
            Release(frm)
        End Try
    End Sub

    <Fact>
    Public Sub InchDocument_ScalesTheDefaults_AndAUnitChangeBackToMillimetresRestoresThem()
        Dim frm As Form1 = StartForm("inches")
        Try
            Assert.Equal({"0.1181", "-0.0079", "0.0079"}, {frm.txtProximity.Text, frm.txtLowTol.Text, frm.txtHighTol.Text})
            Dim oApp As New SylaDor.Application
            oApp.ActiveDocument.Units = PWIMATHBOXLib.PWI_Units.units_MILLIMETRES
            Assert.Equal(0.2, CDbl(frm.txtHighTol.Text), 2)
            Assert.Equal(3.0, CDbl(frm.txtProximity.Text), 2)
        Finally
            Release(frm)
        End Try
    End Sub

    <Fact>
    Public Sub About_ShowsTheAboutBox()
        Dim frm As Form1 = StartForm("millimetres")
        Try
            Assert.Equal({"About DeviationTracking"}, SmallHost.ClosingDialogs(Sub() frm.AboutToolStripMenuItem.PerformClick()).ToArray())
        Finally
            Release(frm)
        End Try
    End Sub

End Class
