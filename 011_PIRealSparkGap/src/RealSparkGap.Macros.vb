Option Explicit On
Imports SylaDor
Imports System.IO
Imports PWIMATHBOXLib

''' <summary>
''' The second half of RealSparkGap: the measured results and the custom-action macros that the
''' electrode wizard writes into its sessions ("macro://PIRealSparkGap.dll.LoadAlignments",
''' ".RealSparkGap", ".ExportNCProgram", ".ExportResults").
''' </summary>
Partial Public Class RealSparkGap

    ''' <summary>
    ''' The host runs the macros on a new instance, so the running application is taken here.
    ''' </summary>
    Public Sub New()
        pi = New SylaDor.Application
    End Sub

    ''' <summary>
    ''' The measured part location: the first delta transform of the sequence, or the result of the
    ''' last best fit when there is none. With neither, an empty transform is returned.
    ''' </summary>
    Public Function ExtractMeasuredResults(ByVal doc As Document) As Transform
        Dim oBestFit As BestFitItem = Nothing
        For Each oSeqItm As ISequenceItem In doc.SequenceItems
            If oSeqItm.ItemType = PWI_EntityItemType.pwi_ent_BestFit_ Then oBestFit = oSeqItm
        Next
        Return MeasuredTransform(doc, oBestFit, FindDeltaTransformation(doc))
    End Function

    Private Function MeasuredTransform(ByVal doc As Document, ByVal oBestFit As BestFitItem, ByVal oDeltaTransform As AlignmentsDeltaTransform) As Transform
        Dim oTransform As New Transform
        If oDeltaTransform IsNot Nothing Then
            oTransform.CreateCopy(oDeltaTransform.Transform(doc.ActiveMeasure))
        ElseIf oBestFit IsNot Nothing Then
            oTransform.CreateCopy(CType(oBestFit, IBestFitItem).Result(doc.ActiveMeasure).DeltaTransform)
        End If
        Return oTransform
    End Function

    ''' <summary>
    ''' The part location goes to the report variables Offset_X/Y/Z/C, moved along the burn
    ''' direction by the spark gap that RealSparkGap stored in "RealU". The results file is written
    ''' only when the config names an existing template.
    ''' </summary>
    Private Sub ExportResultsFromABestFitOrDeltaTransform(ByVal doc As Document, ByVal oBestFit As BestFitItem, ByVal oDeltaTransform As AlignmentsDeltaTransform)
        Dim dSparkGap As Double = 0
        For Each oRepVar As ReportVariable In doc.ActiveMeasure.ReportVariables
            If oRepVar.Name = "RealU" Then dSparkGap = Val(Replace(oRepVar.Value, ",", "."))
        Next
        CopyResultToReportVariables(doc, MeasuredTransform(doc, oBestFit, oDeltaTransform), dSparkGap)
        ParseConfig()
        If File.Exists(ExportFileTemplate) Then ExportPartResults()
    End Sub

    ''' <summary>
    ''' Macro: loads the chuck alignment named in the zero-location file into "CHUCK", the rotation
    ''' and translation parts of that file into "OFFSET C (Rotation Z)" and "OFFSET TRANSLATION",
    ''' and fills the combined alignments that LoadAlignmentFromFile created for the GF flavour.
    ''' </summary>
    Public Sub LoadAlignments()
        Dim doc As Document = pi.ActiveDocument
        ParseConfig()
        ParseOFFSETFile_CreatesOFFsetMat_ChuckNumber()
        Dim tChuck As Transform = LoadAlignment(doc.SequenceItems.Item("CHUCK"), sChuckAlignment)
        Dim oRobot As IAlignmentUserDefined = doc.SequenceItems.Item("Rotation ROBOT")
        Dim tRobot As New Transform
        tRobot.CreateCopy(oRobot.ParameterTransformation.matrix.Transform)
        Dim tC As Transform = LoadAlignment(doc.SequenceItems.Item("OFFSET C (Rotation Z)"), Path.Combine(OutputFolder, "Zero_locationR.mat"))
        Dim tT As Transform = LoadAlignment(doc.SequenceItems.Item("OFFSET TRANSLATION"), Path.Combine(OutputFolder, "Zero_locationT.mat"))
        If doc.SequenceItems.Item("ZERO PART") IsNot Nothing Then
            Dim tZeroPart As Transform = AssignCombinedTransformToAUserDefinedAlignment(doc.SequenceItems.Item("ZERO PART"), tC, tT)
            AssignCombinedTransformToAUserDefinedAlignment(doc.SequenceItems.Item("PART LOCATION (CHUCK + ROBOT + ZERO PART)"), mMathBox.MultiplyTransform(tChuck, tRobot), tZeroPart)
        Else
            Dim tChuckRobot As Transform = AssignCombinedTransformToAUserDefinedAlignment(doc.SequenceItems.Item("Chuck + Robot"), tChuck, tRobot)
            Dim tChuckRobotC As Transform = AssignCombinedTransformToAUserDefinedAlignment(doc.SequenceItems.Item("Chuck + Robot + OFFSET C"), tChuckRobot, tC)
            AssignCombinedTransformToAUserDefinedAlignment(doc.SequenceItems.Item("PART LOCATION (Chuck + Robot + OFFSET C + OFFSET TRANSLATION)"), tChuckRobotC, tT)
        End If
    End Sub

    ''' <summary>
    ''' Macro: finds the real spark gap of the FORM group. The group's surface offset is moved by
    ''' the deviation closest to zero until that deviation is within dCriterium (at most ten
    ''' steps); the offset reached is stored in the report variable "RealU".
    ''' </summary>
    Public Sub RealSparkGap()
        Dim doc As Document = pi.ActiveDocument
        Dim oBestFit As BestFitItem = Nothing
        For Each oSeqItm As ISequenceItem In doc.SequenceItems
            If oSeqItm.ItemType = PWI_EntityItemType.pwi_ent_BestFit_ AndAlso InStr(oSeqItm.Name, "FORM") > 0 Then oBestFit = oSeqItm
        Next
        If oBestFit Is Nothing Then Exit Sub
        Dim oInspGroup As SurfaceGroup = GetInspGroupFromABestBit(doc, oBestFit, 1)
        Dim dSparkGap As Double = oInspGroup.SurfaceOffset
        Dim dDeviation As Double = GetMinAbsDeviation(doc, oInspGroup)
        For iStep As Integer = 1 To 10
            If Math.Abs(dDeviation) <= dCriterium Then Exit For
            dSparkGap = dSparkGap + dDeviation
            ApplySurfaceOffset(doc, oBestFit, dSparkGap, 1)
            dDeviation = GetMinAbsDeviation(doc, oInspGroup)
        Next
        EditOrAddReportVariable(doc, "RealU", FormatNumber(dSparkGap, doc.NumberOfDigits))
    End Sub

    ''' <summary>
    ''' Macro (OMV only): writes the probe paths of the CNC groups as an NC program
    ''' OutputFolder\&lt;session name&gt;.nc, one "G0/G1 X Y Z" line per move. Nothing is written
    ''' when a group's probe path has faults.
    ''' </summary>
    Public Sub ExportNCProgram()
        Dim doc As Document = pi.ActiveDocument
        ParseConfig()
        Dim sLines As New List(Of String)
        For Each oSeqItm As SequenceItem In doc.SequenceItems
            If oSeqItm.ItemType = PWI_EntityItemType.pwi_grp_SurfPointsCNC_ Then
                If oSeqItm.CNCProbePathFaults IsNot Nothing AndAlso oSeqItm.CNCProbePathFaults.Items.Count > 0 Then
                    System.Windows.Forms.MessageBox.Show("There are probepath faults")
                    Exit Sub
                End If
                sLines.Add("(" & oSeqItm.Name & ")")
                For Each oMove In CType(oSeqItm, ISurfaceGroup).CNCProbePath
                    sLines.Add(If(oMove.IsMeasure, "G1", "G0") & " X" & NCNumber(oMove.X) & " Y" & NCNumber(oMove.Y) & " Z" & NCNumber(oMove.Z))
                Next
            End If
        Next
        File.WriteAllLines(Path.Combine(OutputFolder, Path.GetFileNameWithoutExtension(doc.Name) & ".nc"), sLines)
    End Sub

    Private Function NCNumber(ByVal d As Double) As String
        Return d.ToString("0.000", Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
