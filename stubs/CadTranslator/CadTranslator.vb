' Stand-in for the outside CAD translator object that 008's AutoExchange creates to turn a CAD file
' into IGES. It cannot translate real CAD formats: an input that already holds IGES records is
' passed through to the output file; any other input is refused by CheckOk, so no output is made.
' Execute works synchronously and leaves Busy and Finished set, so the caller's wait loops end.
Imports System.IO

Namespace AutodeskManufacturingDXU

    Public Class AutodeskManufacturingDXU
        Private ReadOnly m_Options As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private m_Attached As Boolean = False

        Public Property Busy As Integer = 0
        Public Property Finished As Integer = 0

        Public Sub Attach()
            m_Attached = True
            Busy = 0
            Finished = 0
        End Sub

        Public Sub Detach()
            m_Attached = False
        End Sub

        Public Property [Option](ByVal sName As String) As String
            Get
                Dim sValue As String = ""
                m_Options.TryGetValue(sName, sValue)
                Return sValue
            End Get
            Set(ByVal value As String)
                m_Options(sName) = value
            End Set
        End Property

        ''' <summary>
        ''' 0 when the job can run: attached, IGES output asked for, and an input file whose first
        ''' record is an IGES start record (80 columns, "S" in column 73). Otherwise 1.
        ''' </summary>
        Public Function CheckOk() As Integer
            If Not m_Attached OrElse Not String.Equals([Option]("OUTPUT_FORMAT"), "iges", StringComparison.OrdinalIgnoreCase) Then Return 1
            Dim sInput As String = LocalPath([Option]("INPUT_FILE"))
            If Not File.Exists(sInput) Then Return 1
            Using oReader As New StreamReader(sInput)
                Dim sFirst As String = oReader.ReadLine()
                If sFirst Is Nothing OrElse sFirst.Length < 73 OrElse sFirst(72) <> "S"c Then Return 1
            End Using
            Return 0
        End Function

        Public Sub Execute()
            If CheckOk() <> 0 Then Throw New InvalidOperationException("The translation job is not valid.")
            Busy = 1
            File.Copy(LocalPath([Option]("INPUT_FILE")), LocalPath([Option]("OUTPUT_FILE")), True)
            Finished = 1
        End Sub

        Private Shared Function LocalPath(ByVal sPath As String) As String
            Return sPath.Replace("\"c, Path.DirectorySeparatorChar)
        End Function
    End Class

End Namespace
