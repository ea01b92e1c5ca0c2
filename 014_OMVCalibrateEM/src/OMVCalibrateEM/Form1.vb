Namespace OMVCalibrateEM

''' <summary>
''' Applies the active probe's spherical error map to the points of an MSR file and writes the
''' corrected file. An MSR file is plain text: a line of six numbers "X Y Z I J K" is a point
''' (the probe centre and its outer-material direction); every other line is kept as it is.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Where the probe error maps are kept: &lt;probe&gt;.pem is the active map of a probe.
    ''' </summary>
    Private ReadOnly sErrorMapFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Autodesk\SylaDor\OMVProbeErrorMaps\"

    ''' <summary>
    ''' The corrected file beside the source: "part.msr" gives "part_EM.msr".
    ''' </summary>
    Public Shared Function DefaultDestination(ByVal sSource As String) As String
        Return Path.Combine(Path.GetDirectoryName(sSource), Path.GetFileNameWithoutExtension(sSource) & "_EM" & Path.GetExtension(sSource))
    End Function

    ''' <summary>
    ''' Corrects the points of sSourceMSRFile by the active probe's error map and writes
    ''' sDestinationMSRFile (its default when empty). Runs in the host's OMV edition only. Silent
    ''' mode reports on the console instead of a message box. Returns True when the file was written.
    ''' </summary>
    Public Function ApplyErrorMap(ByVal bSilent As Boolean) As Boolean
        If Not File.Exists(sSourceMSRFile) Then Return Report("Source File Not Found" & vbNewLine & sSourceMSRFile, bSilent)

        Dim pi As SylaDor.Application
        Try
            pi = GetObject(, "SylaDor.Application")
        Catch ex As Exception
            Return Report("SylaDor Ultimate OMV must be running to apply an error map", bSilent)
        End Try
        If pi.ProductType <> SylaDor.lcnProductType.lcnPRODUCT_TYPE_ULTIMATE_OMV Then
            Return Report("This application can only be used with SylaDor Ultimate OMV", bSilent)
        End If
        If pi.ActiveDocument Is Nothing Then Return Report("There is no active SylaDor document", bSilent)

        Dim sProbe As String = Split(pi.ActiveDocument.Simulator.ProbeDatabase.Carriage.ActiveTip.SmartName, " - ")(0)
        Dim sMapFile As String = sErrorMapFolder & sProbe & ".pem"
        If Not File.Exists(sMapFile) Then Return Report("The probe " & sProbe & " has no active error map" & vbNewLine & sMapFile, bSilent)

        If String.IsNullOrEmpty(sDestinationMSRFile) Then sDestinationMSRFile = DefaultDestination(sSourceMSRFile)

        ' Read the points, remembering the line each came from.
        Dim sLines() As String = File.ReadAllLines(sSourceMSRFile)
        Dim iPointLines As New List(Of Integer)
        Dim oPoints As pwiCOMGeometry.ICMMPoints = New PWIMATHBOXLib.CMMPoints
        For i As Integer = 0 To sLines.Length - 1
            Dim d() As Double = PointValues(sLines(i))
            If d IsNot Nothing Then
                oPoints.AddXYZIJK(d(0), d(1), d(2), d(3), d(4), d(5))
                iPointLines.Add(i)
            End If
        Next

        Dim oErrorMap As Object = pi.CreateLocalObject("SphericalErrorMapping.SphericalErrorMap")
        oErrorMap.Load(sMapFile)
        oErrorMap.Correct(oPoints)

        ' Write the corrected centres back in place of the measured ones.
        For n As Integer = 1 To oPoints.Count
            Dim oCentre As pwiCOMGeometry.IPoint3D = oPoints(n).ProbeCenter
            Dim oDir As pwiCOMGeometry.IVector3D = oPoints(n).OuterMaterialDirection
            sLines(iPointLines(n - 1)) = String.Join(" ", Array.ConvertAll(New Double() {oCentre.X, oCentre.Y, oCentre.Z, oDir.I, oDir.J, oDir.K}, Function(v) v.ToString("0.0000##", CultureInfo.InvariantCulture)))
        Next
        File.WriteAllLines(sDestinationMSRFile, sLines)

        Report(oPoints.Count & " points corrected with the error map of probe " & sProbe & vbNewLine & sDestinationMSRFile, bSilent)
        Return True
    End Function

    ''' <summary>
    ''' The six numbers of a point line, or Nothing for any other line.
    ''' </summary>
    Public Shared Function PointValues(ByVal sLine As String) As Double()
        Dim sWords() As String = sLine.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        If sWords.Length <> 6 Then Return Nothing
        Dim d(5) As Double
        For i As Integer = 0 To 5
            If Not Double.TryParse(sWords(i), NumberStyles.Float, CultureInfo.InvariantCulture, d(i)) Then Return Nothing
        Next
        Return d
    End Function

    ''' <summary>
    ''' Shows the message (on the console in silent mode) and returns False, for the refusals.
    ''' </summary>
    Private Function Report(ByVal sMessage As String, ByVal bSilent As Boolean) As Boolean
        If bSilent Then
            Console.WriteLine(sMessage)
        Else
            MsgBox(sMessage, MsgBoxStyle.Information, Me.Text)
        End If
        Return False
    End Function

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtSource.Text = sSourceMSRFile
        If String.IsNullOrEmpty(sDestinationMSRFile) AndAlso Not String.IsNullOrEmpty(sSourceMSRFile) Then sDestinationMSRFile = DefaultDestination(sSourceMSRFile)
        txtDestination.Text = sDestinationMSRFile
    End Sub

    Private Sub txtSource_Leave(sender As Object, e As EventArgs) Handles txtSource.Leave
        If txtDestination.Text = "" AndAlso txtSource.Text <> "" Then txtDestination.Text = DefaultDestination(txtSource.Text)
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        sSourceMSRFile = txtSource.Text
        sDestinationMSRFile = txtDestination.Text
        ApplyErrorMap(False)
        txtDestination.Text = sDestinationMSRFile
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ExitApplication()
    End Sub

End Class
End Namespace
