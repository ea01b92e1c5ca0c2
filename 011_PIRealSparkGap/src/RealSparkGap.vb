' Moves alignment transforms and measured offsets between the active inspection document and files
' on disk. ParseConfig fills the shared folder and file-name fields from fixed lines of a config
' file. ExportAlignment and ExportPartResults call it first, but the offset-file parser, which
' also reads those fields, depends on an earlier call. Alignments are written to or loaded from
' .mat files, and a plain-text zero-location file is split into separate R and T matrix files.
' Results go either into a template-driven text file or into Offset_X/Y/Z/C report variables,
' after the origin is shifted along the burn direction by the spark gap.
Option Explicit On
Imports PSAddinManager
Imports Microsoft.VisualBasic
Imports SylaDor
Imports System.Runtime.InteropServices
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports PWIMATHBOXLib
Imports pwiCOMGeometry
Imports pwiCOMGeneral


Partial Public Class RealSparkGap
    Public dCriterium As Double
    ''' <summary>
    ''' Host application; the entry points take their active document from it.
    ''' </summary>
    Public pi As SylaDor.Application
    ''' <summary>
    ''' Folder paths below start empty and only get values from ParseConfig, so anything that
    ''' combines them before that call builds paths relative to the working directory.
    ''' </summary>
    Dim OutputFolder As String = "" ' folder in which Output file, for example, Zero_location.txt is stored   '"D:\TEST\"
    Dim ChuckAlignmentsFolder As String = "" ' folder in which CHUCK alignment files are stored '"D:\CHUCK_Alignments"
    Dim ResultsFolder As String = "" ' folder in which results will be written in a special format '"D:\TEST_Results"
    Dim ResultsFileNameDefault As String = "" ' CK-Laserweld-8.dat to be read into PO.1.0
    Dim ExportFileTemplate As String = ""
    Dim mMathBox As New MathToolbox
    ''' <summary>
    ''' Set by the offset-file parser to the full path ChuckAlignmentsFolder\&lt;chuck
    ''' number&gt;.mat.
    ''' </summary>
    Dim sChuckAlignment As String = ""
    ''' <summary>
    ''' Config file under the machine-wide application data folder; ParseConfig reads it by fixed
    ''' line position.
    ''' </summary>
    Private Shared ReadOnly ConfigPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Autodesk", "SylaDor", "InspectionWizard_config.dat")
    ''' <summary>
    ''' Looks up the feature at the given index among the best fit's linked features, then returns
    ''' the document sequence item that has that feature's name.
    ''' </summary>
    Private Function GetInspGroupFromABestBit(ByVal doc As Document, ByVal oBFit As BestFitItem, ByVal iSurfaceGroup As Integer) As SurfaceGroup
        Dim oFeature As Feature
        oFeature = oBFit.LinkElements.Features.Item(iSurfaceGroup)
        GetInspGroupFromABestBit = doc.SequenceItems.Item(oFeature.Name)

    End Function

    ''' <summary>
    ''' Invalidates the best fit for the active measure before changing its linked surface group,
    ''' then applies the new offset and levels and refreshes the group.
    ''' </summary>
    Private Sub ApplySurfaceOffset(ByVal doc As Document, ByVal oBestFit As BestFitItem, ByVal dOffset As Double, ByVal iSurfaceGroup As Integer)
        oBestFit.Invalidate(doc.ActiveMeasure)
        Dim oInspGroup As SurfaceGroup = GetInspGroupFromABestBit(doc, oBestFit, iSurfaceGroup)
        oInspGroup.SurfaceOffset = dOffset
        oInspGroup.ApplyOffsetNow()
        oInspGroup.ApplyLevelsNow()
        oInspGroup.Refresh()
    End Sub


    Public Function ExportAlignment() As Integer
        'chuck(5.1C)
        Dim doc As Document = pi.ActiveDocument

        ' Any exception, including the one raised when the loop below finds no matching alignment
        ' and RotCylAlignment stays Nothing, makes the function return -1 without saving.
        Try
            ParseConfig()      'ChuckAlignmentsFolder
            Dim RotCylAlignment As AlignmentGeometricPLP = Nothing
            For Each oSeqItem As SequenceItem In doc.SequenceItems
                'chuck(301.5C)(302C)(305C)
                If oSeqItem.ItemType = PWI_EntityItemType.pwi_alg_FromGeometrics_ Then ' name of Alignment is exactly chuck number with extension added ".mat"
                    RotCylAlignment = oSeqItem
                    Exit For
                End If
            Next
            ' Only the first from-geometrics alignment is used; with a folder "C:\A" and an
            ' alignment named "12", the file is "C:\A\12.mat".
            RotCylAlignment.ExportToFile(doc.ActiveMeasure, ChuckAlignmentsFolder + "\" + RotCylAlignment.Name + ".mat")
            doc.Save()
            ExportAlignment = 0
        Catch
            ExportAlignment = -1
        End Try
    End Function
    ''' <summary>
    ''' Multiplies the two transforms, resets the alignment's parameter matrix to a fresh Transform
    ''' and then copies the product into it; returns the product, or Nothing if any step on the
    ''' alignment throws.
    ''' </summary>
    Private Function AssignCombinedTransformToAUserDefinedAlignment(ByVal oUserDefinedAlignment As IAlignmentUserDefined, ByVal oTransform1 As Transform, ByVal oTransform2 As Transform) As ITransform
        'Spark gap("MEASURED V. NOMINAL/AutoNominal (Rotary Axis Fit)")
        Dim oCombinedTransform As ITransform
        Dim mTransform As New Transform   ' empty transform
        oCombinedTransform = mMathBox.MultiplyTransform(oTransform1, oTransform2)
        Try
            oUserDefinedAlignment.ParameterTransformation.matrix.Transform.CreateCopy(mTransform)
            oUserDefinedAlignment.ParameterTransformation.matrix.Transform.CreateCopy(oCombinedTransform)
            oUserDefinedAlignment.NotifyContentsChange()
            oUserDefinedAlignment.Refresh()
        Catch ex As Exception
            AssignCombinedTransformToAUserDefinedAlignment = Nothing
            Exit Function
        End Try
        AssignCombinedTransformToAUserDefinedAlignment = oCombinedTransform
    End Function
    ''' <summary>
    ''' Returns the first delta-transform item in sequence order, or Nothing when the document has
    ''' none.
    ''' </summary>
    Private Function FindDeltaTransformation(ByVal oDoc As Document) As AlignmentsDeltaTransform
        FindDeltaTransformation = Nothing
        For Each oSeqItem As SequenceItem In oDoc.SequenceItems
            If oSeqItem.ItemType = PWI_EntityItemType.pwi_ent_DeltaTransform_ Then
                FindDeltaTransformation = oSeqItem
                Exit Function
            End If
        Next
        'spark gap(BestFit)
    End Function
    ''' <summary>
    ''' Copies the template line by line into the result file and substitutes each placeholder
    ''' wherever it occurs, e.g. "X=&lt;X&gt;" with sX "12.345" becomes "X=12.345". Replacements run
    ''' in a fixed order, so a value that itself contains a later placeholder such as "&lt;X&gt;" is
    ''' substituted again.
    ''' </summary>
    Public Sub WriteResultsFileGFFormat(ByVal sElectrodeName As String, ByVal sPalletType As String, ByVal sX As String, ByVal sY As String, ByVal sZ As String, ByVal sC As String, ByVal sAlignmentName As String, ByVal sXOffset As String, ByVal sYOffset As String, ByVal sZOffset As String, ByVal sTemplateFile As String, ByVal sResultFile As String)

        ' The writer is opened before the Try, so it creates or overwrites the result file even if
        ' the template cannot be opened; the Finally still closes it.
        Dim s As StreamWriter = New StreamWriter(sResultFile)
        Dim f As StreamReader = Nothing
        Try
        f = New StreamReader(sTemplateFile)
        While Not f.EndOfStream
            Dim sRecord As String
            sRecord = f.ReadLine
            ' DateString and TimeString give the current system date and time as text.
            If InStr(sRecord, "<date>") > 0 Then sRecord = sRecord.Replace("<date>", DateString)                'spark gap(GFResultNumerical)
            If InStr(sRecord, "<time>") > 0 Then sRecord = sRecord.Replace("<time>", TimeString)
            If InStr(sRecord, "<name>") > 0 Then sRecord = sRecord.Replace("<name>", sElectrodeName)            'spark gap(GFResult)
            If InStr(sRecord, "<pallet>") > 0 Then sRecord = sRecord.Replace("<pallet>", sPalletType)           'spark gap(supporting point)
            If InStr(sRecord, "<X>") > 0 Then sRecord = sRecord.Replace("<X>", sX)
            If InStr(sRecord, "<Y>") > 0 Then sRecord = sRecord.Replace("<Y>", sY)
            If InStr(sRecord, "<Z>") > 0 Then sRecord = sRecord.Replace("<Z>", sZ)
            If InStr(sRecord, "<C>") > 0 Then sRecord = sRecord.Replace("<C>", sC)
            If InStr(sRecord, "<alignment>") > 0 Then sRecord = sRecord.Replace("<alignment>", sAlignmentName)
            If InStr(sRecord, "<offsetX>") > 0 Then sRecord = sRecord.Replace("<offsetX>", sXOffset)
            If InStr(sRecord, "<offsetY>") > 0 Then sRecord = sRecord.Replace("<offsetY>", sYOffset)
            If InStr(sRecord, "<offsetZ>") > 0 Then sRecord = sRecord.Replace("<offsetZ>", sZOffset)
            s.WriteLine(sRecord)
        End While
        Finally
            If f IsNot Nothing Then f.Close()
            s.Close()
        End Try
    End Sub

    Public Sub ExportPartResults()
        ParseConfig()
        Dim doc As Document = pi.ActiveDocument
        Dim oTransform As Transform = ExtractMeasuredResults(doc)

        ' Every value is formatted with the document's own number of decimal digits.
        Dim iDigits As Integer = doc.NumberOfDigits
        Dim sX As String = FormatNumber(oTransform.origin.X, iDigits)
        Dim sY As String = FormatNumber(oTransform.origin.Y, iDigits)
        Dim sZ As String = FormatNumber(oTransform.origin.Z, iDigits)
        ' EZ is taken as radians and converted to degrees, e.g. 1.5708 with 3 digits gives
        ' "90.000".
        Dim sC As String = FormatNumber(oTransform.EZ * 180 / Math.PI, iDigits)

        Dim sResultFile As String = Path.Combine(ResultsFolder, ResultsFileNameDefault)
        ' Name, pallet, alignment and offset placeholders are filled with empty strings here.
        WriteResultsFileGFFormat("", "", sX, sY, sZ, sC, "", "", "", "", ExportFileTemplate, sResultFile)
    End Sub

    Public Sub PromptToUNloadMaster()
        MessageBox.Show("Please UNLOAD MASTER and press OK")
    End Sub
    Public Sub PromptToLOADMaster()
        MessageBox.Show("Please LOAD MASTER and press OK")
    End Sub

    ''' <summary>
    ''' Loads a matrix file into the user-defined alignment and returns a copy of its transform. A
    ''' missing file returns an empty Transform without touching the alignment. A load error is
    ''' shown to the user, and whatever was copied before it is returned.
    ''' </summary>
    Public Function LoadAlignment(ByVal oUserDefinedAlignment As AlignmentUserDefined, ByVal sAlignment As String) As Transform
        Dim mTransform As New Transform   ' empty transform
        If Not System.IO.File.Exists(sAlignment) Then LoadAlignment = mTransform : Exit Function

        Try
            oUserDefinedAlignment.ParameterTransformation.matrix.Load(sAlignment)
            mTransform.CreateCopy(oUserDefinedAlignment.ParameterTransformation.matrix.Transform)
            oUserDefinedAlignment.Refresh()
            oUserDefinedAlignment.NotifyContentsChange()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        LoadAlignment = mTransform
    End Function

    ''' <summary>
    ''' Reads Zero_location.txt from OutputFolder. Until the first line without a space (e.g. an
    ''' empty line), lines containing "R" go to Zero_locationR.mat and other lines containing "T" go
    ''' to Zero_locationT.mat. A line holding both letters counts as R.
    ''' </summary>
    Public Sub ParseOFFSETFile_CreatesOFFsetMat_ChuckNumber()
        'chuck(4C)
        Dim sLine As String
        ' 0 while copying matrix rows, 1 once the separator line has been seen.
        Dim iSwitch As Integer = 0
        Dim file As System.IO.StreamReader = Nothing
        Dim SR As System.IO.StreamWriter = Nothing
        Dim ST As System.IO.StreamWriter = Nothing
        Try
            file = New System.IO.StreamReader(System.IO.Path.Combine(OutputFolder, "Zero_location.txt"))
            SR = New System.IO.StreamWriter(System.IO.Path.Combine(OutputFolder, "Zero_locationR.mat"))
            ST = New System.IO.StreamWriter(System.IO.Path.Combine(OutputFolder, "Zero_locationT.mat"))

            While Not file.EndOfStream
                sLine = file.ReadLine
                If iSwitch = 1 Then                                                         'chuck(3C)      'spark gap(Import Alignmnets)    'spark gap(from GEometrics)
                    If InStr(sLine, "Chuck number:") > 0 Then
                        ' E.g. "Chuck number: 12" becomes ChuckAlignmentsFolder\12.mat; if several
                        ' such lines follow, the last one wins.
                        sChuckAlignment = sLine.Replace("Chuck number:", "")              'spark gap(ChuckN.mat)
                        sChuckAlignment = Trim(sChuckAlignment) + ".mat"
                        sChuckAlignment = System.IO.Path.Combine(ChuckAlignmentsFolder, sChuckAlignment)
                    End If

                ElseIf InStr(sLine, " ") = 0 Then       ' a blank line found which separates R vectors from T
                    ' Both matrix files end with a "*" line, which is only written when a
                    ' separator line exists; without one the Finally closes the files without it.
                    SR.WriteLine("*")
                    ST.WriteLine("*")

                    SR.Close()
                    ST.Close()
                    iSwitch = 1     'next we are looking only for chuck id

                    'free memory for these variables
                    SR = Nothing
                    ' The writers are set to Nothing so the Finally does not close them a second
                    ' time.
                    ST = Nothing
                    GC.Collect()

                ElseIf InStr(sLine, "R") > 0 Then
                    SR.WriteLine(sLine)
                ElseIf InStr(sLine, "T") > 0 Then
                    ST.WriteLine(sLine)
                End If
            End While
            file.Close()

            'free memory for these variables
            file = Nothing
            GC.Collect()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            If SR IsNot Nothing Then SR.Close()
            If ST IsNot Nothing Then ST.Close()
            If file IsNot Nothing Then file.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Shifts the transform origin along the burn direction by the spark gap, e.g. origin Z 10, gap
    ''' 0.2 and direction (0,0,-1) give Offset_Z 9.8. Rotation C is EZ converted to degrees.
    ''' </summary>
    Public Sub CopyResultToReportVariables(ByVal doc As Document, ByVal oTransform As Transform, ByVal dSparkGap As Double)
        Dim oNominalV As New UnitVector3D
        Dim oNominalVectorItem As INominalVectorItem = Nothing
        oNominalVectorItem = doc.SequenceItems.Item("Burn direction")


        Try
            With oNominalVectorItem.Parameters.Item(1).Value
                oNominalV.SetCoordinates(.I, .J, .K)
            End With
        Catch
            ' If reading the first parameter of the "Burn direction" item fails, the default
            ' direction (0,0,-1) is used.
            oNominalV.SetCoordinates(0, 0, -1)
        End Try

        Dim dX As Double = oTransform.origin.X + dSparkGap * oNominalV.I
        Dim dY As Double = oTransform.origin.Y + dSparkGap * oNominalV.J
        Dim dZ As Double = oTransform.origin.Z + dSparkGap * oNominalV.K
        Dim dC As Double = oTransform.EZ * 180 / Math.PI
        EditOrAddReportVariable(doc, "Offset_X", FormatNumber(dX, doc.NumberOfDigits)) : EditOrAddReportVariable(doc, "Offset_Y", FormatNumber(dY, doc.NumberOfDigits))
        EditOrAddReportVariable(doc, "Offset_Z", FormatNumber(dZ, doc.NumberOfDigits)) : EditOrAddReportVariable(doc, "Offset_C", FormatNumber(dC, doc.NumberOfDigits))
    End Sub
    ''' <summary>
    ''' Returns the signed deviation with the smallest magnitude over all points in the group,
    ''' seeded with the first point. For -0.05, 0.12 and 0.03 it returns 0.03; on a tie the earlier
    ''' point is kept because the comparison is strict.
    ''' </summary>
    Private Function GetMinAbsDeviation(ByVal doc As Document, ByVal oInspGroup As SurfaceGroup) As Double
        Dim deviations As New List(Of Double)
        Dim oResult As SurfacePointResult
        oResult = CType(oInspGroup.SequenceItems.Item(1), SurfacePointItem).ResultStack(doc.ActiveMeasure).Item(1)
        Dim dReturn As Double = oResult.Deviation
        For Each oSurfPointItem As ISequenceItem In oInspGroup.SequenceItems
            oResult = CType(oSurfPointItem, SurfacePointItem).ResultStack(doc.ActiveMeasure).Item(1)
            If Math.Abs(oResult.Deviation) < Math.Abs(dReturn) Then
                dReturn = oResult.Deviation
            End If
        Next
        Return dReturn
    End Function
    Public Sub ExportResults()
        Dim doc As Document = pi.ActiveDocument
        Dim oDeltaTransform As AlignmentsDeltaTransform = Nothing
        Dim oBestFit As BestFitItem = Nothing
        ' No early exit, so the last best fit and the last delta transform in sequence order are
        ' the ones used; either stays Nothing if absent.
        For Each oSeqItm As ISequenceItem In doc.SequenceItems
            Select Case oSeqItm.ItemType
                Case PWI_EntityItemType.pwi_ent_BestFit_
                    oBestFit = oSeqItm
                Case PWI_EntityItemType.pwi_ent_DeltaTransform_
                    oDeltaTransform = oSeqItm
            End Select
        Next
        ExportResultsFromABestFitOrDeltaTransform(doc, oBestFit, oDeltaTransform)
    End Sub
    ''' <summary>
    ''' Updates every report variable with a matching name, so duplicates all get the value. A new
    ''' variable is added only when none matches.
    ''' </summary>
    Public Sub EditOrAddReportVariable(ByVal doc As Document, ByVal sRepVar As String, ByVal sRepVarValue As String)
        Dim lFound As Boolean = False
        For Each oRepVar As ReportVariable In doc.ActiveMeasure.ReportVariables
            If oRepVar.Name = sRepVar Then
                oRepVar.Value = sRepVarValue : lFound = True
            End If
        Next
        If Not lFound Then doc.ActiveMeasure.ReportVariables.Add(sRepVar, sRepVarValue)
    End Sub

    Public Sub ParseConfig()
        If IO.File.Exists(ConfigPath) Then

            Try
                Dim content() As String = IO.File.ReadAllLines(ConfigPath)
                ChuckAlignmentsFolder = GetValue(content(5))
                ExportFileTemplate = GetValue(content(15))
                ResultsFolder = GetValue(content(16))
                ResultsFileNameDefault = GetValue(content(19))
                OutputFolder = GetValue(content(25))

                If ChuckAlignmentsFolder = "" Then
                    ' The user is asked only for the chuck folder; cancelling the input box
                    ' returns an empty string.
                    ChuckAlignmentsFolder = InputBox("Enter path to CHUCK alignments folder.", DefaultResponse:="D:\CHUCK_Alignments")
                End If

            Catch ex As Exception
                MessageBox.Show("ParseConfig: " + ex.Message)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Returns the trimmed text after the first "=", e.g. "Folder = C:\R" gives "C:\R"; a line
    ''' without "=" is returned whole, trimmed.
    ''' </summary>
    Public Function GetValue(ByVal sLine As String) As String
        Return Trim(Mid(sLine, InStr(sLine, "=") + 1))
    End Function

End Class
