' Drives Excel through COM interop and writes CSV text files. Creating the object starts Excel.
' Init must run before CheckCell_Value, WriteStringArray or WriteArray, because it adds the
' workbook and worksheet they use. The sheet writers return False when interop throws, and they do
' not pass the exception on. The CSV writers choose the field separator from the current UI
' culture. LoadCSVFile opens a written file in the same Excel instance.
Imports Microsoft.Office.Interop
Imports System.Globalization
Imports System.IO

Public Class ExportToExcel_EB

    ''' <summary>
    ''' Starting Excel is part of creating this object, so each instance has its own application.
    ''' </summary>
    Dim oExcel As New Excel.Application
    Dim oWorkBook As Excel.Workbook
    Dim oSheet As Excel.Worksheet

    Public Sub Init()
        oWorkBook = oExcel.Workbooks.Add
        oExcel.Visible = True
        oSheet = oWorkBook.Sheets.Add
    End Sub

    ''' <summary>
    ''' An empty cell gives Value2 = Nothing, so the ToString call below throws.
    ''' </summary>
    Public Function CheckCell_Value(ByVal iRow As Integer, ByVal iColumn As Integer) As String
        ' Reads the single cell at row iRow, column iColumn.
        Return CType(oSheet.Cells(iRow, iColumn), Excel.Range).Value2.ToString
    End Function

    Public Function WriteStringArray(ByVal sArray As String(,), ByVal iStartRow As Integer, ByVal iStartColumn As Integer, ByVal iRow As Integer, ByVal iColumn As Integer, ByVal bFlag As Boolean, ByVal bNumbers As Boolean) As Boolean
        Dim EBBool As Boolean = False
        Try
            Dim oStartCell As Excel.Range = oSheet.Cells(iStartRow, iStartColumn)
            Dim oRange As Excel.Range = oStartCell.Resize(iRow, iColumn)
            ' With bFlag set, the block is made bold and merged with Across = True. That merges
            ' each row on its own, not the whole block.
            If bFlag Then
                oRange.Font.Bold = True
                Dim blnPB As Object = bFlag
                oRange.Merge(blnPB)
            End If
            ' One COM call fills the block, putting sArray(r, c) into the block's matching cell.
            oRange.Value2 = sArray
            EBBool = True
            oStartCell = Nothing
            oRange = Nothing
        Catch ex As Exception

        End Try

        ' False means some interop call above threw, and the exception was discarded.
        Return EBBool
    End Function

    Public Function WriteArray(ByVal dblArray As Double(,), ByVal iRow As Integer, ByVal iColumn As Integer) As Boolean
        Dim EBBool As Boolean = False
        Try

            ' Resizing Cells anchors the block at A1, so the array always lands in the sheet's
            ' top-left corner.
            Dim oRange As Excel.Range = oSheet.Cells.Resize(iRow, iColumn)
            oRange.AutoFit()
            oRange.Value2 = dblArray
            EBBool = True
        Catch ex As Exception

        End Try

        Return EBBool
    End Function

    Public Function WriteDoubles2CSV(ByVal s As Double(,), ByVal sFileName As String) As Boolean
        Dim tmpStr As String = ""
        ' A '.' decimal separator lets ',' delimit fields. Otherwise ';' is used, so decimal
        ' commas are not split.
        If CultureInfo.CurrentUICulture.NumberFormat.NumberDecimalSeparator = "." Then tmpStr = "," Else tmpStr = ";"
        Dim row As String = ""
        Dim rowTEMP As String = ""
        ' With an empty file name nothing is written, and the function falls off its end,
        ' returning False.
        If sFileName <> "" Then
            Dim writer As StreamWriter
            Try
                writer = New StreamWriter(sFileName)
            Catch ser As System.Exception
                MessageBox.Show("File " & sFileName & " is loaded in Excel.")
                Return False
            End Try

            ' Starting at 1 puts three values on a line. The fourth value sees iColumn = 4,
            ' flushes the line and restarts the count at 2. Six values a..f give 'a,b,c,' and
            ' 'd,e,f,' under a '.' culture.
            Dim iColumn As Integer = 1        'Cols per row

            For Each Val As Double In s
                ' Three decimals and no digit grouping. Every field, the last included, gets a
                ' trailing separator.
                rowTEMP = FormatNumber(Val, 3, , , TriState.False) & tmpStr
                Select Case iColumn
                    Case > 3
                        writer.WriteLine(row)
                        iColumn = 2
                        row = rowTEMP
                    Case <= 3
                        row += rowTEMP
                        iColumn += 1
                End Select
            Next
            ' Flushes the last line, which may be partial.
            If row <> "" Then writer.WriteLine(row)
            writer.Close()
            writer = Nothing
            Return True
        End If
    End Function

    Public Function WriteStrings2CSV(ByVal s As String(,), ByVal sFileName As String, ByVal iNumberOfColumns As Integer) As Boolean
        Dim tmpStr As String = ""
        If CultureInfo.CurrentUICulture.NumberFormat.NumberDecimalSeparator = "." Then tmpStr = "," Else tmpStr = ";"
        Dim row As String = ""
        Dim rowTEMP As String = ""
        If sFileName <> "" Then
            Dim writer As StreamWriter
            Try
                writer = New StreamWriter(sFileName)
            Catch ser As System.Exception
                MessageBox.Show("File " & sFileName & " is loaded in Excel.")
                Return False
            End Try

            ' Starting at 0 puts iNumberOfColumns values on each line. With 2 columns, a, b, c
            ' give 'a,b,' then 'c,'. With 0 columns, the first value writes an empty line, and
            ' after that each value gets its own line.
            Dim iColumn As Integer = 0        'Cols per row

            ' For Each walks a 2D array row by row. Lines follow the array's rows only when
            ' iNumberOfColumns equals its second dimension.
            For Each Val As String In s
                rowTEMP = Val & tmpStr
                Select Case iColumn
                    Case >= iNumberOfColumns
                        writer.WriteLine(row)
                        iColumn = 1
                        row = rowTEMP
                    Case <= iNumberOfColumns
                        row += rowTEMP
                        iColumn += 1
                End Select
            Next
            If row <> "" Then writer.WriteLine(row)
            writer.Close()
            writer = Nothing
            Return True
        End If
    End Function

    Public Sub LoadCSVFile(ByVal sCSVFile As String)
        Try
            ' Failures to open are ignored silently.
            oExcel.Workbooks.Open(sCSVFile)
            oExcel.Visible = True
        Catch ex As Exception
        End Try
    End Sub

End Class
