Public Class LanguageManager

#Region "Declarations"
    Private oLangReader As IniFilesManagement
#End Region


#Region "Functions"

    ''' <summary>
    ''' Function to find the current Language 
    ''' </summary>
    Public Shared Function GetCurrentLanguage() As String
        Dim sCurrentLanguage As String = "English"
        Select Case Global.System.Globalization.CultureInfo.CurrentCulture.Name
            Case "fr-FR"
                sCurrentLanguage = "French"
        End Select
        Return sCurrentLanguage
    End Function

#End Region

#Region "Subroutines"
    ''' <summary>
    ''' Class initialization
    ''' </summary>
    ''' <param name="LanguageFile">The language dictionary file (must be in the same directory than the main application!)</param>
    Public Sub New(ByVal LanguageFile As String)
        oLangReader = New IniFilesManagement(LanguageFile)
    End Sub
    ''' <summary>
    ''' Function to get a specific field in the language dictionary
    ''' </summary>
    ''' <param name="Header">The Field's header</param>
    ''' <param name="Variable">The variable which contains the text to read</param>
    ''' <returns>The string contained in the text variable</returns>
    Public Function GetString(ByVal Header As String, ByVal Variable As String) As String
        Return oLangReader.ReadINI(Header, Variable)
    End Function
    ''' <summary>
    ''' Function to display a standard message according to the language application selected
    ''' </summary>
    ''' <param name="MessageName">The messageId in the language dictionary</param>
    ''' <param name="MessageButtons">The how the message will be displayed; must be included in the system dotnet standard namesspace</param>
    ''' <param name="MessageIcon">The icon which will be shown in the form buttons; must be included in the system dotnet standard namespace</param>
    ''' <param name="ReplaceVar1">Any string to display in formatted message; must be #1 in the dictionary</param>
    ''' <param name="ReplaceVar2">Any string to display in formatted message; must be #2 in the dictionary</param>
    ''' <param name="ReplaceVar3">Any string to display in formatted message; must be #3 in the dictionary</param>
    ''' <param name="ReturnedMessage">Returned message as String</param>
    ''' <returns>The dialog ID used to treat the returned value</returns>
    Public Function DisplayMessage(ByVal MessageName As String _
                                  , ByVal MessageButtons As System.Windows.Forms.MessageBoxButtons _
                                  , ByVal MessageIcon As System.Windows.Forms.MessageBoxIcon _
                                  , Optional ByVal ReplaceVar1 As String = Nothing _
                                  , Optional ByVal ReplaceVar2 As String = Nothing _
                                  , Optional ByVal ReplaceVar3 As String = Nothing _
                                  , Optional ByRef ReturnedMessage As String = "") As Windows.Forms.DialogResult
        Dim sMessage As String = oLangReader.ReadINI("MESSAGES", MessageName + ".Text")
        Dim sCaption As String = oLangReader.ReadINI("MESSAGES", MessageName + ".Caption")
        If sCaption = "" Then
            sCaption = oLangReader.ReadINI("MESSAGES", "DefaultCaption")
        End If
        If sMessage <> String.Empty Then
            If ReplaceVar1 <> String.Empty Then sMessage = sMessage.Replace("#1", ReplaceVar1)
            If ReplaceVar2 <> String.Empty Then sMessage = sMessage.Replace("#2", ReplaceVar2)
            If ReplaceVar3 <> String.Empty Then sMessage = sMessage.Replace("#3", ReplaceVar3)
            sMessage = sMessage.Replace("<enter>", Chr(10))
        End If
        ReturnedMessage = sMessage
        Return MessageBox.Show(sMessage, sCaption, MessageButtons, MessageIcon)
    End Function
    ''' <summary>
    ''' Subroutine to load the text in the control according to the choosen language
    ''' </summary>
    ''' <param name="ParentControl">The parent form or control which contains the control to translate</param>
    Public Sub LoadLanguage(ByVal ParentControl As Control)
        ' Title part
        Dim sTitle As String = oLangReader.ReadINI("TEXT", ParentControl.Name.ToString)
        If sTitle <> String.Empty And sTitle <> "##" Then ParentControl.Text = sTitle
        ' Controls part
        For Each oCurrentControl As Control In ParentControl.Controls
            If oCurrentControl.GetType Is GetType(ToolStrip) Then
                Dim oCurrentToolStrip As ToolStrip = CType(oCurrentControl, ToolStrip)
                For Each oCurrentToolStripItem As ToolStripItem In oCurrentToolStrip.Items
                    Dim sToolTipText As String = oLangReader.ReadINI("TOOLTIPS", oCurrentToolStripItem.Name.ToString)
                    If sToolTipText = String.Empty Then
                        oLangReader.WriteINI("TOOLTIPS", oCurrentToolStripItem.Name.ToString, "##")
                    End If
                    If sToolTipText <> String.Empty And sToolTipText <> "##" Then
                        oCurrentToolStripItem.ToolTipText = sToolTipText
                        oCurrentToolStripItem.Text = sToolTipText
                    End If
                Next
            ElseIf oCurrentControl.GetType Is GetType(MenuStrip) Then
                Dim oCurrentMenuStrip As MenuStrip = CType(oCurrentControl, MenuStrip)
                ' load test property
                For Each oCurrentToolStripMenuItem As ToolStripMenuItem In oCurrentMenuStrip.Items
                    Dim sText As String = oLangReader.ReadINI("TEXT", oCurrentToolStripMenuItem.Name.ToString)
                    If sText = String.Empty Then
                        oLangReader.WriteINI("TEXT", oCurrentToolStripMenuItem.Name.ToString, "##")
                    End If
                    If sText <> String.Empty And sText <> "##" Then
                        oCurrentToolStripMenuItem.Text = sText
                    End If
                    ' Load labels of sub control
                    For Each oCurrentToolStripItem As ToolStripItem In oCurrentToolStripMenuItem.DropDownItems
                        Dim sSubText As String = oLangReader.ReadINI("TEXT", oCurrentToolStripItem.Name.ToString)
                        If sSubText = String.Empty Then
                            oLangReader.WriteINI("TEXT", oCurrentToolStripItem.Name.ToString, "##")
                        End If
                        If sSubText <> String.Empty And sSubText <> "##" Then
                            oCurrentToolStripItem.Text = sSubText
                        End If
                    Next
                Next
            ElseIf oCurrentControl.GetType Is GetType(ContextMenuStrip) Then
                Dim oCurrentContextMenuStrip As ContextMenuStrip = CType(oCurrentControl, ContextMenuStrip)
                ' load test property
                For Each oCurrentToolStripMenuItem As ToolStripMenuItem In oCurrentContextMenuStrip.Items
                    Dim sText As String = oLangReader.ReadINI("TEXT", oCurrentToolStripMenuItem.Name.ToString)
                    If sText = String.Empty Then
                        oLangReader.WriteINI("TEXT", oCurrentToolStripMenuItem.Name.ToString, "##")
                    End If
                    If sText <> String.Empty And sText <> "##" Then
                        oCurrentToolStripMenuItem.Text = sText
                    End If
                    ' Load labels of sub control
                    For Each oCurrentToolStripItem As ToolStripItem In oCurrentToolStripMenuItem.DropDownItems
                        Dim sSubText As String = oLangReader.ReadINI("TEXT", oCurrentToolStripItem.Name.ToString)
                        If sSubText = String.Empty Then
                            oLangReader.WriteINI("TEXT", oCurrentToolStripItem.Name.ToString, "##")
                        End If
                        If sSubText <> String.Empty And sSubText <> "##" Then
                            oCurrentToolStripItem.Text = sSubText
                        End If
                    Next
                Next
            ElseIf oCurrentControl.GetType Is GetType(ListView) Then
                Dim oCurrentListView As ListView = CType(oCurrentControl, ListView)
                For Each oCurrentColumn As ColumnHeader In oCurrentListView.Columns
                    Dim sText As String = oLangReader.ReadINI("TEXT", oCurrentListView.Name.ToString + "." + oCurrentColumn.Text.ToString)
                    If sText = String.Empty Then
                        oLangReader.WriteINI("TEXT", oCurrentListView.Name.ToString + "." + oCurrentColumn.Text.ToString, "##")
                    End If
                    If sText <> String.Empty And sText <> "##" Then
                        oCurrentColumn.Text = sText
                    End If
                Next
            ElseIf oCurrentControl.GetType Is GetType(Label) Or oCurrentControl.GetType Is GetType(Button) Then
                Dim sText As String = oLangReader.ReadINI("TEXT", oCurrentControl.Name.ToString)
                If sText = String.Empty Then
                    oLangReader.WriteINI("TEXT", oCurrentControl.Name.ToString, "##")
                End If
                If sText <> String.Empty And sText <> "##" Then
                    oCurrentControl.Text = sText
                End If
            End If
            Me.LoadLanguage(oCurrentControl)
        Next
    End Sub
#End Region
End Class
