Imports System.IO
Imports PWIMATHBOXLib

''' <summary>
''' Reads entities from an IGES file (fixed 80-column records; column 73 holds the section letter,
''' columns 66-72 of a parameter record the directory pointer). The parameter data of each entity
''' is the text of its parameter records up to the record delimiter ";", split at ",".
''' </summary>
Public Class IGESParser
    Private ReadOnly m_Entities As New List(Of String())

    Public Sub New(ByVal sIGESFile As String)
        Dim sData As New Dictionary(Of String, String)
        Dim sOrder As New List(Of String)
        For Each sLine As String In File.ReadAllLines(sIGESFile)
            If sLine.Length < 73 OrElse sLine(72) <> "P"c Then Continue For
            Dim sPointer As String = sLine.Substring(64, 8).Trim
            If Not sData.ContainsKey(sPointer) Then sData(sPointer) = "" : sOrder.Add(sPointer)
            sData(sPointer) &= sLine.Substring(0, 64)
        Next
        For Each sPointer As String In sOrder
            Dim sParameters As String = sData(sPointer)
            If InStr(sParameters, ";") > 0 Then sParameters = sParameters.Substring(0, InStr(sParameters, ";") - 1)
            m_Entities.Add(Split(sParameters, ","))
        Next
    End Sub

    ''' <summary>
    ''' "116" gives the points (Point3D), "124" the transformation matrices (Transform), in file
    ''' order; any other type gives an empty collection.
    ''' </summary>
    Public Function GetEntityFromIGESFile(ByVal sEntityType As String) As Collection
        Dim coll As New Collection
        For Each sFields As String() In m_Entities
            If sFields(0).Trim <> sEntityType Then Continue For
            Select Case sEntityType
                Case "116"
                    Dim oPoint As New Point3D
                    oPoint.SetCoordinates(Number(sFields(1)), Number(sFields(2)), Number(sFields(3)))
                    coll.Add(oPoint)
                Case "124"
                    coll.Add(MatrixToTransform(sFields))
            End Select
        Next
        Return coll
    End Function

    ''' <summary>
    ''' IGES reals may use a "D" exponent, e.g. 1.5D1 for 15.
    ''' </summary>
    Private Function Number(ByVal s As String) As Double
        Return Double.Parse(s.Trim.Replace("D", "E").Replace("d", "e"), Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Fields 1-12 are R11 R12 R13 T1 R21 R22 R23 T2 R31 R32 R33 T3. The rotation is rebuilt as
    ''' Rz(C) Ry(B) Rx(A) from its angles, then the translation is put in front.
    ''' </summary>
    Private Function MatrixToTransform(ByVal sFields As String()) As Transform
        Dim m(11) As Double
        For i As Integer = 0 To 11
            m(i) = Number(sFields(i + 1))
        Next
        Dim dA As Double = Math.Atan2(m(9), m(10)) * 180 / Math.PI
        Dim dB As Double = Math.Atan2(-m(8), Math.Sqrt(m(9) * m(9) + m(10) * m(10))) * 180 / Math.PI
        Dim dC As Double = Math.Atan2(m(4), m(0)) * 180 / Math.PI
        Dim oMathBox As New MathToolbox
        Dim oResult As New Transform
        Dim oVec As New Vector3D
        oVec.SetCoordinates(m(3), m(7), m(11))
        oResult.CreateTranslation(oVec)
        For Each oAxisAngle In {({0, 0, 1}, dC), ({0, 1, 0}, dB), ({1, 0, 0}, dA)}
            Dim oAxis As New UnitVector3D
            oAxis.SetCoordinates(oAxisAngle.Item1(0), oAxisAngle.Item1(1), oAxisAngle.Item1(2))
            Dim oRotation As New Transform
            oRotation.CreateRotation(oAxis, oAxisAngle.Item2)
            oResult = oMathBox.MultiplyTransform(oResult, oRotation)
        Next
        Return oResult
    End Function
End Class
