' Helper members of the tubing form that show numbers with iNumberOfDigits decimal places in
' labels, text boxes or strings, turn user text into numbers, and keep the ListResult view in step
' with its check boxes. The LTA check box handler widens or collapses the result columns, and the
' export button hands the same ListResult to WriteArrayToExcel. Moving the form records its
' position in opointAbout.
Imports JALRENOR.CommonLib

Partial Public Class frmTubing
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Sub frmTubing_Move(sender As Object, e As EventArgs) Handles Me.Move
        ' This runs on every move, so opointAbout holds the form's latest top-left corner.
        opointAbout = Me.Location
    End Sub

    Private Sub DislpayValueLabel(ByVal txBox As Label, ByVal dValue As Double, ByVal colorColour As Color)
        txBox.ForeColor = colorColour
        ' FormatNumber rounds to iNumberOfDigits decimals, so with 2 digits the value 3.14159
        ' shows as 3.14.
        txBox.Text = FormatNumber(dValue, iNumberOfDigits)
    End Sub

    ''' <summary>
    ''' Text with "e" or "E" after the first character goes to Decimal.TryParse; all other text goes to
    ''' Convert.ToDecimal in the current culture. Unparsable text yields 0 on either path.
    ''' </summary>
    Function dblConvert(ByVal s As String) As Double
        Dim d As Double = 0
        ' InStr with CompareMethod.Text ignores case and returns a 1-based position. "2.5E3" gives
        ' 4 and takes the TryParse path, yielding 2500, while "e5" gives 1 and falls to Convert.
        If InStr(1, s, "e", CompareMethod.Text) > 1 Then
            Call Decimal.TryParse(s, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture, d)
        Else
            Try
                d = Convert.ToDecimal(s, System.Globalization.CultureInfo.CurrentCulture)
            Catch ex As Exception

            End Try
        End If
        Return d
    End Function

    Private Sub DislpayValueText(ByRef sText As String, ByVal dValue As Double)
        ' Because sText is ByRef, the formatted text replaces the caller's own string variable.
        sText = FormatNumber(dValue, iNumberOfDigits)
    End Sub

    Private Sub DislpayValueTextBox(ByVal txBox As TextBox, ByVal dValue As Double)
        txBox.Text = FormatNumber(dValue, iNumberOfDigits)
    End Sub

    Private Sub DislpayCoordinates(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal cColour As Color)


    End Sub

    ''' <summary>
    ''' Write the content of List results to Excel
    ''' </summary>
    Private Sub ButExportData_Click(sender As Object, e As EventArgs) Handles ButExportData.Click
        Call WriteArrayToExcel(ListResult)
    End Sub

    Private Sub TxtRayon_TextChanged(sender As Object, e As EventArgs) Handles TxtRayon.TextChanged

    End Sub


    Private Sub TxtRayon_Validated(sender As Object, e As EventArgs) Handles TxtRayon.Validated


    End Sub

    Private Sub ChkLTAOnly_CheckedChanged(sender As Object, e As EventArgs) Handles ChkLTAOnly.CheckedChanged
        ' An exception, such as a column index the list lacks, stops the resizing where it
        ' happened and is ignored. Columns already resized keep their new widths.
        Try
            ' When checked, columns 7 to 9 are always shown, columns 1 to 3 only while theoretical
            ' points are shown, and 13 to 16 only while deltas are shown. When unchecked, all of
            ' them collapse to zero width.
            If (ChkLTAOnly.Checked = True) Then
                If (ChkShowTheoPoints.Checked = True) Then
                    ListResult.Columns.Item(1).Width = 60
                    ListResult.Columns.Item(2).Width = 60
                    ListResult.Columns.Item(3).Width = 60
                End If
                ListResult.Columns.Item(7).Width = 60
                ListResult.Columns.Item(8).Width = 60
                ListResult.Columns.Item(9).Width = 60

                If (ChkShowDelta.Checked = True) Then
                    ListResult.Columns.Item(13).Width = 60
                    ListResult.Columns.Item(14).Width = 60
                    ListResult.Columns.Item(15).Width = 60
                    ListResult.Columns.Item(16).Width = 60
                End If
            Else
                ListResult.Columns.Item(1).Width = 0
                ListResult.Columns.Item(2).Width = 0
                ListResult.Columns.Item(3).Width = 0
                ListResult.Columns.Item(7).Width = 0
                ListResult.Columns.Item(8).Width = 0
                ListResult.Columns.Item(9).Width = 0

                ListResult.Columns.Item(13).Width = 0
                ListResult.Columns.Item(14).Width = 0
                ListResult.Columns.Item(15).Width = 0
                ListResult.Columns.Item(16).Width = 0
            End If
        Catch ex As Exception

        End Try


        ' This lets the list repaint with the new widths before the handler returns.
        Application.DoEvents()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components may be Nothing, so it is checked first. MyBase.Dispose sits in Finally,
            ' so the base form is disposed even if this call throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
