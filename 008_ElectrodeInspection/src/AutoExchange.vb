' Converts a CAD file to IGES through an external translator and loads IGES files into a SylaDor
' document as CAD geometry, dynamic points or workplane transforms. CreateIGESUsingExchange
' produces the IGES path that the load functions and IGESParser-based readers then consume. The
' loaders pick or create the target document and store it in g_doc, which
' CreateDyPointsFromIGESFile later writes to, so a loader must run before points are created.
Imports SylaDor
Imports PWIMATHBOXLib
Imports System.IO

Public Class AutoExchange


#Region "                     Global Variable"

    ''' <summary>
    ''' Shared target document, assigned by the load functions and used when dynamic points are
    ''' created.
    ''' </summary>
    Public g_doc As SylaDor.Document
    Public g_AEx_pi As SylaDor.Application
    Dim oMathBox As New MathToolbox
    Dim sCADFile As String = ""
    Dim bDyPointsLoaded As Boolean = False
    Dim oActiveWorkplane As Transform = Nothing

    Dim g_Points As New Collection
    Dim strInputFile As String = ""
    Dim g_DictionaryTransforms As Dictionary(Of String, Transform)

    
#End Region


#Region "                     FUNCTIONS"


#Region "               Create  CAD File"
    Public Function CreateIGESUsingExchange(ByVal strInputFile As String) As String
        Dim oXchg As AutodeskManufacturingDXU.AutodeskManufacturingDXU
        Dim cmd As Object
        Dim outputFile As String = ""
        Dim InputFilename As String = ""
        Dim strExtension As String = ""
        Dim Inputdirectory As String = ""

        If strInputFile = "" Then
            CreateIGESUsingExchange = outputFile
            Exit Function
        End If


        InputFilename = Path.GetFileName(strInputFile)
        strExtension = Path.GetExtension(strInputFile)
        Inputdirectory = Path.GetDirectoryName(strInputFile)

        ' Only extensions without "ig" are translated, so ".igs" and ".iges" skip translation and
        ' are returned unchanged; for example "C:\parts\e1.stp" becomes "C:\parts\e1.igs" in the
        ' same folder.
        If InStr(strExtension, "ig") = 0 Then
            outputFile = Inputdirectory + "\" + Replace(InputFilename, strExtension, ".igs")
            If strInputFile <> "" And outputFile <> "" Then
                Dim list = System.Diagnostics.Process.GetProcessesByName("sdx.exe")
                Dim msgresult As String
                oXchg = New AutodeskManufacturingDXU.AutodeskManufacturingDXU

                oXchg.Attach()
                oXchg.Option("INPUT_FILE") = strInputFile
                oXchg.Option("OUTPUT_FILE") = outputFile
                oXchg.Option("OUTPUT_FORMAT") = "iges"
                If InStr(strInputFile, ".ig") <> 0 Then
                    System.Windows.Forms.MessageBox.Show("Insput file IS an IGES file")
                    outputFile = strInputFile
                    CreateIGESUsingExchange = outputFile
                    oXchg.Detach()
                    Exit Function
                End If

                ' Translation runs only when CheckOk returns 0; otherwise the translator is
                ' detached and the computed output path is still returned, whether or not that
                ' file exists.
                If oXchg.CheckOk = 0 Then
                    oXchg.Execute()
                    msgresult = "Translation Started..."
                    ' These loops spin until the translator reports busy, then finished, then
                    ' until the output file can be opened exclusively with a nonzero length, so
                    ' the caller never receives a half-written file.
                    While oXchg.Busy = 0
                    End While
                    While oXchg.Finished = 0
                    End While
                    While File.Exists(outputFile) AndAlso Not IsFileComplete(outputFile)
                    End While
                End If
                oXchg.Detach()

            End If
        Else
            outputFile = strInputFile
        End If
        ' The returned path is also kept in sCADFile.
        sCADFile = outputFile
        CreateIGESUsingExchange = outputFile
    End Function

    ''' <summary>
    ''' Places a dynamic point at the given coordinates, using the normal of the nearest surface
    ''' point as its direction; any exception is swallowed so one failing point does not stop the
    ''' caller's loop.
    ''' </summary>
    Private Sub CreateDynamicPointFromPoint3D(ByVal oP As Point3D)

        Dim oMathBox As New MathToolbox
        Dim oVec As New Vector3D

        Dim oSP As SylaDor.ISurfacePoint = Nothing
        oSP = g_doc.FindClosestPoint(oP)
        Try
            g_doc.DynamicPoints.CreateDynamicPoint(oP.X, oP.Y, oP.Z, oSP.Normal.I, oSP.Normal.J, oSP.Normal.K)
        Catch ex As Exception
        End Try

    End Sub

    Public Function LoadCadFromIGES(ByVal s As String) As CADFile
        ' The active document is reused; a new one is added only when fewer than 8 are open,
        ' otherwise g_doc keeps whatever it held before.
        If g_AEx_pi.ActiveDocument IsNot Nothing Then
            g_doc = g_AEx_pi.ActiveDocument
        Else
            If g_AEx_pi.Documents.Count < 8 Then g_doc = g_AEx_pi.Documents.Add
        End If

        Dim oCAD As CADFile = Nothing

        ' A missing file returns Nothing without adding a CAD entry.
        If File.Exists(s) Then
            oCAD = g_doc.CADFiles.Add()
            Try
                ' Setting the filename throws for a file SylaDor cannot read. That is
                ' reported, and Nothing is returned.
                oCAD.Filename = s
                LoadCadFromIGES = oCAD
            Catch ex As Exception
                MessageBox.Show("Incorrect file type.")
                oCAD = Nothing
                LoadCadFromIGES = oCAD
            End Try

        Else
            LoadCadFromIGES = oCAD
        End If

    End Function

    Public Function LoadCadFromIGES_withWorkplanes(ByVal s As String) As Dictionary(Of String, Transform)
        Dim oCAD As CADFile = Nothing
        Dim DTransform As Dictionary(Of String, Transform) = Nothing
        If g_AEx_pi.ActiveDocument IsNot Nothing Then
            g_doc = g_AEx_pi.ActiveDocument
        Else
            If g_AEx_pi.Documents.Count < 8 Then g_doc = g_AEx_pi.Documents.Add
        End If

        ' Workplanes are read from the file even when it does not exist or no CAD entry was added;
        ' only a failed filename assignment returns Nothing instead of a dictionary.
        If File.Exists(s) Then
            oCAD = g_doc.CADFiles.Add()
            Try
                oCAD.Filename = s
            Catch ex As Exception
                MessageBox.Show("Incorrect file type.")
                oCAD = Nothing
                LoadCadFromIGES_withWorkplanes = DTransform
                Exit Function
            End Try

        End If

        'Read Workplanes
        DTransform = ExtractWorkplanesFromIGESFile(s)
        LoadCadFromIGES_withWorkplanes = DTransform

    End Function

    Public Function CreateDyPointsFromIGESFile(ByVal sIGES As String) As Boolean
        Dim igpar As New IGESParser(sIGES)
        ' Type 116 is the IGES point entity; with none found the existing dynamic points are left
        ' untouched and False is returned.
        Dim coll As Collection = igpar.GetEntityFromIGESFile("116")
        If coll.Count = 0 Then
            CreateDyPointsFromIGESFile = False
            Exit Function
        End If

        ' Existing points are cleared only once new ones are known to exist, so the document ends
        ' with just this file's points.
        g_doc.DynamicPoints.DeleteAll()

        Dim oP As New Point3D
        For Each oP In coll
            CreateDynamicPointFromPoint3D(oP)
        Next
        ' True means at least one point was created, not that every IGES point succeeded.
        If g_doc.DynamicPoints.Count > 0 Then
            CreateDyPointsFromIGESFile = True
        Else
            CreateDyPointsFromIGESFile = False
        End If
    End Function

    Public Function ExtractWorkplanesFromIGESFile(ByVal sIGES As String) As Dictionary(Of String, Transform)

        Dim colt As New Collection
        Dim ot As Transform = Nothing
        Dim DTransform As New Dictionary(Of String, Transform)

        Dim igpar As New IGESParser(sIGES)
        ' Type 124 is the IGES transformation matrix entity, each returned as a Transform.
        colt = igpar.GetEntityFromIGESFile("124")
        If colt.Count = 0 Then
            ExtractWorkplanesFromIGESFile = DTransform
            Exit Function
        End If

        Dim index As Integer
        ' Keys are the 1-based Collection positions as strings, so the first matrix in parser
        ' order is "1", the second "2", and so on.
        For index = 1 To colt.Count
            DTransform.Add(index.ToString, colt(index))
        Next
        ExtractWorkplanesFromIGESFile = DTransform
    End Function


    ''' <summary>
    ''' Opening with FileShare.None fails while another process still holds the file, so True
    ''' requires both exclusive access and a nonzero length; any open error yields False.
    ''' </summary>
    Function IsFileComplete(sFile As String) As Boolean
        Dim result As Boolean = False
        Try
            Dim fs As FileStream = File.Open(sFile, FileMode.Open, FileAccess.Read, FileShare.None)
            If fs.Length > 0 Then
                result = True
            End If
            fs.Close()

        Catch
            ' if we can not access the file
        End Try

        Return result
    End Function
#End Region

#End Region

End Class
