' Example of 007 TordaRia: its splash and about boxes, its licence check, a small SQLite database opened through the
' ADODB replacement after its password form (leave the password empty), and a language file applied to this window.
Public Class ExampleForm
    Inherits Form

    ''' <summary>
    ''' The buttons form one 160-wide column of height-30 buttons at tops 10, 45, 80, 115 and 150,
    ''' left of the list box at x 180.
    ''' </summary>
    Private WithEvents btnSplash As New Button With {.Name = "btnSplash", .Text = "Splash", .Bounds = New Rectangle(10, 10, 160, 30)}
    Private WithEvents btnAbout As New Button With {.Name = "btnAbout", .Text = "About", .Bounds = New Rectangle(10, 45, 160, 30)}
    Private WithEvents btnLicence As New Button With {.Name = "btnLicence", .Text = "Licence", .Bounds = New Rectangle(10, 80, 160, 30)}
    Private WithEvents btnDatabase As New Button With {.Name = "btnDatabase", .Text = "Database", .Bounds = New Rectangle(10, 115, 160, 30)}
    Private WithEvents btnLanguage As New Button With {.Name = "btnLanguage", .Text = "Language", .Bounds = New Rectangle(10, 150, 160, 30)}
    Private lstRows As New ListBox With {.Name = "lstRows", .Bounds = New Rectangle(180, 10, 240, 170)}
    ''' <summary>
    ''' One tools object is built from this assembly's information and shared by the splash, about
    ''' and licence buttons.
    ''' </summary>
    Private oTools As New TordaRia.ApplicationTools(New ApplicationServices.AssemblyInfo(GetType(ExampleForm).Assembly))

    Public Sub New()
        Name = "ExampleForm"
        Text = "TordaRia example"
        ClientSize = New Size(430, 190)
        ' The controls are created by field initializers, so they exist before the constructor
        ' adds them. ClientSize 430 x 190 fits the list box's right edge at 420 and the last
        ' button's bottom at 180.
        Controls.AddRange(New Control() {btnSplash, btnAbout, btnLicence, btnDatabase, btnLanguage, lstRows})
    End Sub

    Private Sub btnSplash_Click(sender As Object, e As EventArgs) Handles btnSplash.Click
        oTools.DisplaySplashScreen(Me)
    End Sub

    Private Sub btnAbout_Click(sender As Object, e As EventArgs) Handles btnAbout.Click
        oTools.DisplayAboutScreen(Me)
    End Sub

    Private Sub btnLicence_Click(sender As Object, e As EventArgs) Handles btnLicence.Click
        MessageBox.Show("Licence for the option ""Full"": " & If(oTools.Licenses.IsOptionAvailable("Full"), "granted", "refused"), Text)
    End Sub

    Private Sub btnDatabase_Click(sender As Object, e As EventArgs) Handles btnDatabase.Click
        Dim sFile As String = IO.Path.Combine(Application.StartupPath, "Parts.mdb")
        ' The sample database is created and filled with its one row only when the file is
        ' missing, so later clicks reuse the file as it stands.
        If Not IO.File.Exists(sFile) Then
            Using oConnection As New Microsoft.Data.Sqlite.SqliteConnection("Data Source=" & sFile)
                oConnection.Open()
                Dim oCommand = oConnection.CreateCommand()
                oCommand.CommandText = "CREATE TABLE Parts (Name TEXT, Diameter REAL); INSERT INTO Parts VALUES ($name, $diameter)"
                oCommand.Parameters.AddWithValue("$name", "Tube-12")
                oCommand.Parameters.AddWithValue("$diameter", 12.5)
                oCommand.ExecuteNonQuery()
            End Using
        End If
        Dim oDataBase As New TordaRia.DataBaseTools(sFile)
        oDataBase.AskForPassword(Me)
        Dim oRows As ADODB.Recordset = oDataBase.ExecuteSql("SELECT Name, Diameter FROM Parts")
        lstRows.Items.Clear()
        ' The Nothing check leaves the list empty when no recordset comes back.
        While oRows IsNot Nothing AndAlso Not oRows.EOF
            lstRows.Items.Add(oRows.Fields("Name").Value & "  " & oRows.Fields("Diameter").Value)
            oRows.MoveNext()
        End While
    End Sub

    Private Sub btnLanguage_Click(sender As Object, e As EventArgs) Handles btnLanguage.Click
        ' The language file is looked up at Lang\English\TordaRiaExample.po under the start-up
        ' folder. The Name set on the form and on each control is what its entries are matched
        ' against.
        Dim oLang As New TordaRia.LanguageManager(IO.Path.Combine(Application.StartupPath, "Lang", "English", "TordaRiaExample.po"))
        oLang.LoadLanguage(Me)
    End Sub

    Public Shared Sub Main()
        Application.Run(New ExampleForm)
    End Sub
End Class
