Imports System.Reflection

''' <summary>
''' Test helpers of 010, 012, 013 and 014: a stand-in document from text and the closing of the
''' modal dialogs the programs show.
''' </summary>
Friend NotInheritable Class SmallHost

    ''' <summary>A new empty folder under the temp folder.</summary>
    Friend Shared Function NewTestFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "small-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>A fresh host with the document of the text (stand-in format) open in sFolder.</summary>
    Friend Shared Function OpenDocument(ByVal sFolder As String, ByVal ParamArray sLines() As String) As SylaDor.Document
        SylaDor.ApplicationClass.ResetForTest()
        Dim sFile As String = Path.Combine(sFolder, "part.sydoc")
        File.WriteAllLines(sFile, sLines)
        Return New SylaDor.Application().Documents.Open(sFile)
    End Function

    ''' <summary>
    ''' Runs action while a timer closes every modal dialog that opens. Returns the texts of the
    ''' message boxes and the titles of the other dialogs, in order.
    ''' </summary>
    Friend Shared Function ClosingDialogs(ByVal action As Action) As List(Of String)
        Dim sShown As New List(Of String)
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If Not f.Modal Then Continue For
                                        Dim fText As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                        sShown.Add(If(fText Is Nothing, f.Text, CStr(fText.GetValue(f))))
                                        f.Close()
                                    Next
                                End Sub
        oTimer.Start()
        Try
            action()
        Finally
            oTimer.Stop()
        End Try
        Return sShown
    End Function

    ''' <summary>Lets the form's timers and events run for the given time.</summary>
    Friend Shared Sub PumpFor(ByVal iMilliseconds As Integer)
        Dim tEnd As Date = Date.Now.AddMilliseconds(iMilliseconds)
        Do While Date.Now < tEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

End Class
