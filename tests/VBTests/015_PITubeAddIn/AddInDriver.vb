Imports System.Linq

Namespace AddIns

''' <summary>
''' Shared steps of the add-in tests (015, 017): the windows an add-in opens while a step runs (its
''' dialogs and message boxes) are handed to the test as they appear, and a sample document is opened.
''' </summary>
Friend Module AddInDriver

    ''' <summary>
    ''' Runs action; each form that it shows is passed once to onShown. A form still open after
    ''' 10 s is closed and fails the test, so a modal window never hangs the run; a message box
    ''' that fails the step (shown in another window's place) fails it with its text.
    ''' </summary>
    Friend Sub WhileShown(ByVal action As Action, ByVal onShown As Action(Of Form))
        Dim seen As New Dictionary(Of Form, DateTime)
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
        Dim failure As Exception = Nothing
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If Not f.Visible OrElse before.Contains(f) Then Continue For
                                        If Not seen.ContainsKey(f) Then
                                            seen(f) = Now
                                            ' Posted, so a window the step opens in turn is seen while it runs.
                                            f.BeginInvoke(Sub()
                                                              Try
                                                                  onShown(f)
                                                              Catch ex As Exception
                                                                  failure = If(f.GetType().Name = "MessageBoxForm", New Exception(Message(f), ex), ex)
                                                                  f.Close()
                                                              End Try
                                                          End Sub)
                                        ElseIf (Now - seen(f)).TotalSeconds > 10 Then
                                            failure = New TimeoutException(Message(f) & " stayed open")
                                            f.Close()
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
        Try
            action()
        Finally
            oTimer.Stop()
            ' Closed dialogs are disposed here, not by Mono's finalizer at unload (which fails on them).
            For Each f As Form In seen.Keys
                If Not f.IsDisposed Then f.Dispose()
            Next
        End Try
        If failure IsNot Nothing Then Throw failure
    End Sub

    ''' <summary>The message of a message box (Mono keeps it in msgbox_text), else the window's caption.</summary>
    Friend Function Message(ByVal f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, f.Text, CStr(field.GetValue(f)))
    End Function

    Friend Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Presses the button with that name, or in a message box the button with that text.</summary>
    Friend Sub Press(ByVal f As Form, ByVal name As String)
        Dim b = f.Controls.Find(name, True).OfType(Of Button).FirstOrDefault()
        If b Is Nothing Then b = f.Controls.OfType(Of Button).First(Function(x) x.Text.Replace("&", "") = name)
        b.PerformClick()
    End Sub

    ''' <summary>Writes lines as a stand-in document file and opens it in the host stand-in.</summary>
    Friend Function OpenDocument(ByVal ParamArray lines As String()) As SylaDor.Document
        Dim file As String = Path.Combine(NewFolder(), "part.sydoc")
        IO.File.WriteAllLines(file, lines)
        Return SylaDor.ApplicationClass.Instance.Documents.Open(file)
    End Function

    Friend Function NewFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "addin-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function
End Module
End Namespace
