Imports Microsoft.Data.Sqlite
Imports TordaRia

Public Class TordaRiaTests

    ''' <summary>
    ''' Each call gives a new name in the temp folder, so tests never share a file.
    ''' </summary>
    Private Shared Function TempFile(ByVal extension As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
    End Function

    <Fact>
    Public Sub IniFile_WrittenValuesAreReadBack_AndDeletedKeysFallBackToEmpty()
        Dim file As String = TempFile(".ini")
        Dim ini As New IniFilesManagement(file)
        ini.WriteINI("Machine", "Name", "CMM1")
        ini.WriteINI("Machine", "Axes", "3")
        ' Writing "machine"/"NAME" must replace the "Machine"/"Name" value rather than add a
        ' second entry, so section and key names are expected to match without regard to case.
        ini.WriteINI("machine", "NAME", "CMM2")
        Assert.Equal("CMM2", ini.ReadINI("MACHINE", "name"))
        Assert.Equal("3", ini.ReadINI("Machine", "Axes"))
        ' Deleting one key, and then the whole section, must each make the read give the empty
        ' string instead of the old value.
        ini.DeleteINI("Machine", "Axes")
        Assert.Equal("", ini.ReadINI("Machine", "Axes"))
        ini.DeleteINI("Machine")
        Assert.Equal("", ini.ReadINI("Machine", "Name"))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub LanguageFile_GivesTheTextOfAControlAndMarksUnknownOnes()
        Dim file As String = TempFile(".po")
        IO.File.WriteAllText(file, "[TEXT]" & vbLf & "frmTest=Test window" & vbLf & "btnOk=Accept" & vbLf)
        Dim lang As New LanguageManager(file)
        Assert.Equal("Accept", lang.GetString("TEXT", "btnOk"))
        Using form As New Form With {.Name = "frmTest"}
            Dim ok As New Button With {.Name = "btnOk", .Text = "OK"}
            Dim cancel As New Button With {.Name = "btnCancel", .Text = "Cancel"}
            Dim typed As New TextBox With {.Name = "txtTyped", .Text = "typed"}
            form.Controls.Add(ok)
            form.Controls.Add(cancel)
            form.Controls.Add(typed)
            lang.LoadLanguage(form)
            Assert.Equal("Test window", form.Text)
            Assert.Equal("Accept", ok.Text)
            ' A control that the file does not name keeps its text.
            Assert.Equal("typed", typed.Text)
        End Using
        ' A control missing from the file is added to it, marked "##" for the translator.
        Assert.Equal("##", lang.GetString("TEXT", "btnCancel"))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub MathTools_AnglesDistancesAndProducts()
        ' The angle is taken at the middle point (here the origin) between the rays to the first
        ' and last points, in degrees: (1,0,0) and (0,1,0) give 90, and (1,0,0) and (1,1,0) give
        ' 45.
        Assert.Equal(90.0, MathTools.AngleFrom3Points(1, 0, 0, 0, 0, 0, 0, 1, 0))
        Assert.Equal(45.0, MathTools.AngleFrom3Points(1, 0, 0, 0, 0, 0, 1, 1, 0))
        ' From (1,1,1) to (4,5,1) is sqrt(9+16+0) = 5, and the norm of (1,2,2) is sqrt(1+4+4) = 3.
        ' The identity's determinant is 1, and swapping its first two rows gives -1. The 9 is the
        ' decimal precision of the comparison.
        Assert.Equal(5.0, MathTools.DistanceBetween2Points(1, 1, 1, 4, 5, 1), 9)
        Assert.Equal(3.0, MathTools.Norm(1, 2, 2), 9)
        Assert.Equal(1.0, MathTools.Determinant(1, 0, 0, 0, 1, 0, 0, 0, 1), 9)
        Assert.Equal(-1.0, MathTools.Determinant(0, 1, 0, 1, 0, 0, 0, 0, 1), 9)
    End Sub

    <Fact>
    Public Sub DataBase_RowWrittenToTheFileIsReadBackThroughTheConnection()
        Dim file As String = TempFile(".mdb")
        Using connection As New SqliteConnection("Data Source=" & file)
            connection.Open()
            Dim command As SqliteCommand = connection.CreateCommand()
            command.CommandText = "CREATE TABLE Parts (Name TEXT, Diameter REAL)"
            command.ExecuteNonQuery()
            command.CommandText = "INSERT INTO Parts VALUES ($name, $diameter)"
            command.Parameters.AddWithValue("$name", "Tube-12")
            command.Parameters.AddWithValue("$diameter", 12.5)
            command.ExecuteNonQuery()
        End Using
        ' Clearing the pools releases the pooled connection to the file before DataBaseTools opens
        ' it.
        SqliteConnection.ClearAllPools()
        Dim db As New DataBaseTools(file)
        Dim rows As ADODB.Recordset = db.ExecuteSql("SELECT Name, Diameter FROM Parts")
        ' The recordset is expected to stay readable after ExecuteSql has left the connection
        ' closed.
        Assert.False(db.IsConnected)
        Assert.False(rows.EOF)
        Assert.Equal("Tube-12", rows.Fields("Name").Value)
        Assert.Equal(12.5, CDbl(rows.Fields(1).Value))
        rows.MoveNext()
        Assert.True(rows.EOF)
    End Sub

    <Fact>
    Public Sub Licence_MissingFileGrantsNoOption_AndAWrongFileIsRefused()
        Dim info As New ApplicationServices.AssemblyInfo(GetType(TordaRiaTests).Assembly)
        ' This is checked before the pass folder exists, so there is no licence file and the
        ' option is refused.
        Assert.False(New ApplicationTools(info).Licenses.IsOptionAvailable("Full"))
        Dim passFolder As String = Path.Combine(info.DirectoryPath, "pass")
        Directory.CreateDirectory(passFolder)
        IO.File.WriteAllText(Path.Combine(passFolder, "License.jalrenor"), "not a licence")
        Try
            ' A licence file that is not a licence makes the constructor itself throw, with
            ' "corrupted" in its message. The Finally removes the folder so no later test finds
            ' that file.
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() New ApplicationTools(info))
            Assert.Contains("corrupted", ex.Message)
        Finally
            Directory.Delete(passFolder, True)
        End Try
    End Sub

End Class
