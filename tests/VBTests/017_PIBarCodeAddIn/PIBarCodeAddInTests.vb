Imports System.Linq
Imports Microsoft.Win32
Imports PSAddinManager
Imports SylaDor

Namespace AddIns

Public Class PIBarCodeAddInTests

    ''' <summary>
    ''' Shared singleton instance, so every test works on the same application object whose state
    ''' the constructor resets.
    ''' </summary>
    Private ReadOnly app As ApplicationClass = ApplicationClass.Instance

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the reset runs before every test and keeps
    ''' protocol names, documents and executed commands from leaking between tests.
    ''' </summary>
    Public Sub New()
        ApplicationClass.ResetForTest()
    End Sub

    <Fact>
    Public Sub Connect_RefusesWithoutTheDongle_EvenWithAnRdsProtocol()
        ApplicationClass.SetProtocolNameForTest("RDS Arm")
        Dim messages As New List(Of String)
        ' Starts True so the later assertion proves that Connect really returned False rather than
        ' never running.
        Dim connected As Boolean = True
        WhileShown(Sub() connected = New AddInHost(New PIBarCodeAddIn.PIConnector).Connect(), Sub(f)
                                                                                                 messages.Add(Message(f))
                                                                                                 f.Close()
                                                                                             End Sub)
        Assert.False(connected)
        ' Exactly one window must appear, and its message must report the dongle failure despite
        ' the RDS protocol name.
        Assert.StartsWith("Unable to get Dongle Status", Assert.Single(messages))
        ' A refused connection must leave no command bars behind.
        Assert.Empty(AddInHost.CommandBars.Bars)
    End Sub

    ''' <summary>
    ''' Shows the bar code window as its button does (the add-in itself stays behind its dongle check),
    ''' with the parts folder stored, and types name into it; onOther sees the other windows that open.
    ''' </summary>
    Private Sub TypePartName(ByVal folder As String, ByVal name As String, ByVal onOther As Action(Of Form, Form))
        ' The parts folder goes into the current user's registry, where the window is expected to
        ' read it.
        Registry.SetValue("HKEY_CURRENT_USER\BarCodeAddIn\Path", "PartPath", folder)
        ' The window makes its default folder C:\Dcam\Parts, here a folder under the current one.
        Dim current As String = Environment.CurrentDirectory
        ' The current directory is process-wide, so it is swapped for a fresh folder here and
        ' restored in the Finally block even if the dialog throws.
        Environment.CurrentDirectory = NewFolder()
        Dim main As PIBarCodeAddIn.frmMain = Nothing
        Try
            WhileShown(Sub()
                           main = New PIBarCodeAddIn.frmMain With {.mPWI = app}
                           main.ShowDialog()
                       End Sub, Sub(f)
                                                    ' Only the main window gets the typed name; message
                                                    ' boxes are dismissed so the flow can continue, and
                                                    ' any other window goes to the caller.
                                                    If f Is main Then
                                                        Ctl(Of TextBox)(f, "txtPartName").Text = name
                                                    ElseIf f.GetType().Name = "MessageBoxForm" Then
                                                        f.Close()
                                                    Else
                                                        onOther(f, main)
                                                    End If
                                                End Sub)
        Finally
            Environment.CurrentDirectory = current
        End Try
    End Sub

    <Fact>
    Public Sub PartName_OpensThePartReadOnly_AddsANewActiveMeasure_AndRunsIt()
        Dim folder As String = NewFolder()
        ' The file holds one measure with one nominal point, P1, so a count of two afterwards
        ' shows that opening added a measure.
        File.WriteAllLines(Path.Combine(folder, "PART1.pwi"), {"units millimetres", "measure ""Measure 1""", "item pwi_ent_NominalPoint_ ""P1""", "nominal Point 1 2 3"})

        ' The trailing space is deliberate: the assertions require it to still open PART1.pwi, and
        ' any other window fails the test.
        TypePartName(folder, "PART1 ", Sub(f, main) Throw New Exception("unexpected " & f.Text))

        Dim doc As DocumentClass = CType(app.ActiveDocument, DocumentClass)
        Assert.Equal("PART1.pwi", doc.Name)
        Assert.True(doc.ReadOnly)
        Assert.Equal(2, doc.Measures.Count)
        Assert.Same(doc.Measures(2), doc.ActiveMeasure)
        ' Both commands must run, in this exact order.
        Assert.Equal({35010, 35005}, ApplicationClass.ExecutedCommands)
        ' A date after 1900 shows that P1 was measured within the new active measure.
        Assert.True(doc.SequenceItems("P1").MeasureDate(doc.ActiveMeasure) > New DateTime(1900, 1, 1))
    End Sub

    <Fact>
    Public Sub UnknownPartName_ShowsPartNotFound_AndOpensNothing()
        Dim shown As New List(Of String)

        TypePartName(NewFolder(), "NOPE", Sub(f, main)
                                              shown.Add(f.GetType().Name)
                                              ' The user closes the window once the notice has gone.
                                              Dim later As New Timer With {.Interval = 500}
                                              AddHandler later.Tick, Sub()
                                                                         later.Stop()
                                                                         main.Close()
                                                                     End Sub
                                              AddHandler f.FormClosed, Sub() later.Start()
                                          End Sub)

        Assert.Equal({"frmNotFound"}, shown)
        ' An unknown name must open no document and run no command.
        Assert.Null(app.ActiveDocument)
        Assert.Empty(ApplicationClass.ExecutedCommands)
    End Sub
End Class
End Namespace
