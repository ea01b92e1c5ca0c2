' Localises Windows Forms by pairing each translatable control with one line of a per-language
' text file at App_path\lang\<language>_<form name>.txt.
' BuildListOfLocalisableControlsForTranslation fixes the control order that every other method
' relies on, since lines are matched to controls purely by position. CreateTextFileForTranslation
' writes a template line per control, CleanTextFile strips each line down to the text after its
' first "=", and LoadTextFileForTranslation assigns the cleaned lines back to the controls.
' Changing the form's controls or their order therefore invalidates existing files.
Imports System.Windows.Forms

Public Class Localise
    Public Sub New()
    End Sub

    Public Function LoadTextFileForTranslation(ByRef oForm As Form) As Boolean
        Dim list() As String
        Dim sFileTrans As String
        sFileTrans = frmElectrodeInspection.App_path + "\lang\" + frmElectrodeInspection.sPILang + "_" + oForm.Name + ".txt"
        Try
            list = System.IO.File.ReadAllLines(sFileTrans)
            ' ReDim to Count adds one empty slot at the end, so a 3-line file gives an array of
            ' length 4.
            ReDim Preserve list(System.Linq.Enumerable.Count(list))
        Catch ex As Exception
            Return False
        End Try
        Dim i As Integer = 0
        Dim oListControls As List(Of Control)
        oListControls = BuildListOfLocalisableControlsForTranslation(oForm)
        i = 0
        ' A file with fewer lines than controls raises an index error here; it is swallowed and
        ' the controls already assigned keep their new text.
        Try
            For Each oControl As Control In oListControls
                oControl.Text = list(i)
                i += 1
            Next
        Catch
        End Try
        ' The first line after the control lines, if any, becomes the form caption.
        If i < list.Length Then
            oForm.Text = list(i)
        End If
        LoadTextFileForTranslation = True
    End Function

    Public Sub CreateTextFileForTranslation(ByRef oForm As Form)
        Dim list() As String = {}
        Dim sFileTrans As String
        sFileTrans = frmElectrodeInspection.App_path + "\lang\" + frmElectrodeInspection.sPILang + "_" + oForm.Name + ".txt"
        Dim i As Integer = 0
        Dim oListControls As List(Of Control)
        oListControls = BuildListOfLocalisableControlsForTranslation(oForm)
        i = 0
        For Each oControl As Control In oListControls
            ReDim Preserve list(i)
            ' Each line reads "Name: text=text" so a translator edits only the part after "=".
            list(i) = oControl.Name + ": " + oControl.Text + "=" + oControl.Text
            i += 1
        Next
        System.IO.File.WriteAllLines(sFileTrans, list)
    End Sub

    Public Sub CleanTextFile(ByRef oForm As Form)
        Dim list() As String
        Dim sLine As String = ""
        Dim sTrans As String = ""

        Dim sFileTrans As String = ""

        sFileTrans = frmElectrodeInspection.App_path + "\lang\" + frmElectrodeInspection.sPILang + "_" + oForm.Name + ".txt"
        If System.IO.File.Exists(sFileTrans) Then
            Try
                list = System.IO.File.ReadAllLines(sFileTrans)
                ReDim Preserve list(System.Linq.Enumerable.Count(list))
            Catch
                Exit Sub
            End Try
            Dim i As Integer
            For i = 0 To System.Linq.Enumerable.Count(list) - 1
                sLine = list(i)
                Try
                    ' For "btnOK: OK=Valider" the "=" is at position 10, so Mid starts at 11 and
                    ' returns "Valider"; a line without "=" gives position 0 and is kept whole.
                    sTrans = Mid(sLine, InStr(sLine, "=") + 1, sLine.Length - InStr(sLine, "=") + 1)
                Catch
                    sTrans = " "
                End Try

                list(i) = sTrans
            Next
            System.IO.File.WriteAllLines(sFileTrans, list)
        End If
    End Sub

    ''' <summary>
    ''' Only top-level controls and the direct children of GroupBoxes are collected, each group box
    ''' immediately followed by its children; text and combo boxes are left out because their text
    ''' is user data.
    ''' </summary>
    Public Function BuildListOfLocalisableControlsForTranslation(ByRef oForm As Form) As List(Of Control)
        Dim oListCtrl As New List(Of Control)
        For Each oControl As Control In oForm.Controls
            If TextToMiss(oControl) = False Then
                oListCtrl.Add(oControl)
                If IsAGroupBox(oControl) Then
                    For Each oSubControl As Control In oControl.Controls
                        If TextToMiss(oSubControl) = False Then
                            oListCtrl.Add(oSubControl)
                        End If
                    Next
                End If
            End If
        Next
        BuildListOfLocalisableControlsForTranslation = oListCtrl
    End Function
    
    Public Function TextToMiss(ByVal oControl As Control) As Boolean
        Dim s As String = oControl.GetType.Name
        ' The match is on the exact runtime type name, so subclasses with other names are not
        ' skipped.
        Select Case s
            Case "ComboBox"
                TextToMiss = True
                Exit Function
            Case "TextBox"
                TextToMiss = True
                Exit Function
        End Select
        TextToMiss = False
    End Function

    Public Function IsAGroupBox(ByVal oControl As Control) As Boolean
        If oControl.GetType.Name = "GroupBox" Then
            IsAGroupBox = True
        Else
            IsAGroupBox = False
        End If
    End Function

    Public Function IsALabel(ByVal oControl As Control) As Boolean
        If oControl.GetType.Name = "Label" Then
            IsALabel = True
        Else
            IsALabel = False
        End If
    End Function

    Public Function IsAButton(ByVal oControl As Control) As Boolean
        If oControl.GetType.Name = "Button" Then
            IsAButton = True
        Else
            IsAButton = False
        End If
    End Function
End Class
