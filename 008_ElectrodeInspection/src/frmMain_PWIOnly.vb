' Runs a step-by-step wizard that loads an electrode archive (.trode) or a single CAD file into
' the measurement document held by piObject. It lets the user pick inspection point groups,
' optionally builds a best fit, edits best-fit limits, and saves the session and CAD into an
' output folder. Archives are extracted on a BackgroundWorker into
' <temp>\temp\CNCElectrode\<archive name>, whose contents.txt lists the electrodes shown in
' CheckedListBox1, and CleanTempFolder empties that area at load, cancel and finish.
' intActiveWizardPage steers btnNext_Click, which does the current page's work and then advances,
' and ActivateWizardPage, which lays out the new page; CheckedListBox1_SelectedIndexChanged also
' branches on it. Limits travel as six low/high pairs in dBFLimits between electrode_settings.xml,
' the dpLimits text boxes and the XML writer, and the remaining settings are copied from shared
' members of frmElectrodeInspection.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.Xml
Imports PIRealSparkGap
Imports System.Text
Imports System.ComponentModel
Imports Ionic.Zip
Imports Ionic.Zlib

Public Class frmMain_PWIOnly

    ''' <summary>
    ''' Bit flags that can be combined: 0 means neither box is ticked, 1 is chkBF, 2 is
    ''' chkAlignment, and 3 is both. saveLimits selects on the exact combined value.
    ''' </summary>
    <Flags> _
    Public Enum AutomationServerChecks As Byte

        NoneChecked = &H0
        BFYes = &H1
        AlgmnYes = &H2
    End Enum
    ''' <summary>
    ''' Mutable holder passed as the BackgroundWorker argument, so DoWork can store unzip's result
    ''' in bres on the object the caller created.
    ''' </summary>
    Public Class ArgumentType
        Public bres As Boolean
    End Class

    Private strSampleHTML As String = ""
    Private sTrodeFile As String = ""
    ''' <summary>
    ''' Current wizard page. It starts at 1, btnNext_Click caps it at 7, and btnBack_Click sends
    ''' pages up to 3 back to 1.
    ''' </summary>
    Private intActiveWizardPage As Integer = 1
    ''' <summary>
    ''' Electrode folder name picked on page 1. It becomes part of the PWI file name and the "Part
    ''' No." report variable.
    ''' </summary>
    Dim strSelectedElectrodeDirectory As String = ""
    ''' <summary>
    ''' Full path of the picked electrode folder inside the extracted temp area. It stays Nothing
    ''' for a plain CAD file, and ActivateWizardPage(2) chooses its branch on that.
    ''' </summary>
    Private sSelectedCADFilePath As String
    ''' <summary>
    ''' The DGK that was loaded. When an inspection subfolder exists, this is the copy inside it.
    ''' Page 5 derives the .ddz name and the output copy from it.
    ''' </summary>
    Dim sDGKFile As String
    Dim piObject As PI_OMV_pritevel
    Dim sLastSelected As String = ""
    ''' <summary>
    ''' Maps a point file name without its extension to its full path.
    ''' EnumerateInspectionPointsFiles fills it, and page 3 clears it.
    ''' </summary>
    Dim dictPTSFiles As New System.Collections.Generic.Dictionary(Of String, String)
    ''' <summary>
    ''' Maps each contents.txt line to the names of the PWI files whose paths contain that line,
    ''' each name preceded by a line break.
    ''' </summary>
    Dim dictPWIFiles As New System.Collections.Generic.Dictionary(Of String, String)
    Dim sPTSFile As String
    Public dictConfig As New System.Collections.Generic.Dictionary(Of String, String)
    Public App_path As String = System.Windows.Forms.Application.StartupPath
    ''' <summary>
    ''' Settings file under the common application data folder. Page 3 reads it when it exists, page
    ''' 5 rewrites it, and btnFinish_Click copies it beside a plain-CAD PWI.
    ''' </summary>
    Dim sBFLimitsFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Autodesk", "SylaDor", "electrode_settings.xml")
    Dim sBFLimitsFileConfig As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Autodesk", "SylaDor", "electrode_settings.xml")
    ''' <summary>
    ''' Twelve limits stored as pairs: index 2k is the low value and 2k+1 the high value for X, Y,
    ''' Z, A, B and C in that order. Text box txtN holds index N-1, so txt5 is the Z low value.
    ''' </summary>
    Dim dBFLimits(11) As Double
    Public sLang As String = ""
    Dim sPTSFiles() As String
    Public sInches As String = ""
    Public bDeg As Boolean = False
    Public CADFilesFolder As String = ""
    Public OutputFolder As String = ""
    Public BFAuto As String = ""
    Public BFItems As String = ""
    Public CADFilesFolder_temp As String = ""
    Public sTempDrive As String
    Public PartFilesFolder As String = ""
    Public strAlignmentFile As String = ""
    Public PPathSafeZ As String = ""
    Public CopyTranslationToUUDatum As String = ""
    Public bCopyTranslationToUUDatum As Boolean = False
    Public CHUCKAlignmentsFolder As String = ""
    Public CreatePWIandRun As String = "False"
    Public ElectrodeFlavour As String = ""
    ''' <summary>
    ''' Combined state of chkAlignment and chkBF, kept in step by their CheckedChanged handlers and
    ''' written by saveLimits.
    ''' </summary>
    Public binAutomationServerChecks As AutomationServerChecks = AutomationServerChecks.NoneChecked
    ''' <summary>
    ''' Safe Z passed to UpdateInspGroupStrategy. ParseConfig falls back to 12 when the configured
    ''' text does not convert, and txtSafeZ_TextChanged overwrites it on every edit.
    ''' </summary>
    Public dblPPathSafeZ As Double = 12.0#
    Public OMVOptionFile As String = ""
    Public ControlNCProgramsFolder As String = ""
    Public ProbeToolName As String = ""
    Public WPCS As String = ""
    Public PrePScriptFile As String = ""
    Public ControlMSRFilesFolder As String = ""
    Public HTMLOverviewReport As String = ""
    Public PointsInASCIIFile As String = "True"
    Public TipOrCentre As String = ""

    Dim sAllStrings() As String
    Dim oWrite As StreamWriter
    Dim oRead As StreamReader
    Dim contents() As String

    Dim oFile As Object = Nothing
    Dim blnGood As Boolean = False
    Dim sCutFile As String = ""
    Dim sPWIFile As String = ""
    Dim sDDZFile As String = ""
    Dim blnPathsOK As Boolean = True

    ''' <summary>
    ''' Localised captions, taken by position from the lines of the language file in frmMain_Load.
    ''' </summary>
    Dim Back As String
    Dim sNext As String
    Dim Finish As String
    Dim Cancel As String
    Dim Help As String
    Dim Browse As String
    Dim Load_CAD As String
    Dim Create_PPaths As String
    Dim Export_NCProgram As String
    Dim Load_Results As String
    Dim Export_Results As String
    Dim Select_TRODE_file As String
    Dim No_predefined_points_create_inspection_groups As String
    Dim Do_you_want_to_perform_Further_inspection As String
    Dim have_you_run_the_probepaths As String
    Dim Select_region_to_inspect As String
    Dim Create_Best_Fit As String
    Dim Best_Fit As String
    Dim warning_correct_alignment As String
    Dim best_fit_limits As String
    Dim saving_doc As String
    Public bFORMExistsAlready As Boolean = False
    Public oCADTransformForGF As PWIMATHBOXLib.Transform
    Dim Safe_Z As String
    Dim Probe_tool As String
    Dim sWPCS As String
    Dim Option_file As String

    ''' <summary>
    ''' Encoding used both to read contents.txt and for zip entry names, so extraction, listing and
    ''' re-zipping agree on how non-ASCII names are encoded.
    ''' </summary>
    Public enc As System.Text.Encoding = System.Text.Encoding.Default
    ''' <summary>
    ''' Folder of sDGKFile. It is the prefix that is swapped for OutputFolder when copy targets are
    ''' derived.
    ''' </summary>
    Dim sDir As String = ""
    ''' <summary>
    ''' Target path of the CAD copy (.ddz or .dgk) in the output folder.
    ''' </summary>
    Dim sCADSavedSeparately As String = ""

    ''' <summary>
    ''' Startup order matters: the document wrapper must exist before the locale is read, the
    ''' captions must be set before page 1 is laid out, and the temp area is emptied before any
    ''' archive can be extracted.
    ''' </summary>
    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        sLastSelected = ""

        btnHelp.Visible = False
        Me.TopMost = True
        Me.MaximizeBox = False
        Try

            ' When the wrapper cannot be created, the message is shown and End terminates the
            ' whole process rather than leaving a form with no document behind it.
            piObject = New PI_OMV_pritevel("2020", "SYLADOR--ELECTRODE", System.Windows.Forms.Application.StartupPath)
        Catch ex As Exception
            MessageBox.Show("Cannot connect to SylaDor, not the expected version.")
            End
        End Try

        ' A version mismatch reported by the wrapper also ends the process at once.
        If piObject.bVeltelioVersionWrong = True Then End
        sLang = piObject.pi.Locale.ToString
        piObject.CallingApplicationFolder = App_path

        ' Keeps only the text before the first "(", trimmed, so a locale string such as "English
        ' (United States)" becomes "English" and matches a language file suffix.
        If InStr(sLang, "(") <> 0 Then
            sLang = Mid(sLang, 1, InStr(sLang, "(") - 1)
            sLang = sLang.TrimEnd
            sLang = sLang.TrimStart
        End If

        ' The language file is <app>\lang\<form name>_<language>, with no extension. When no file
        ' exists for the language, the English file is used instead.
        Dim langPath As String = App_path & "\lang\" & Me.Name & "_" & sLang
        If System.IO.File.Exists(langPath) = False Then
            langPath = App_path & "\lang\" & Me.Name & "_" & "English"
        End If

        sAllStrings = Localise(langPath)
        ' Localise returns Nothing only when the file is missing, and in that case the process
        ' ends.
        If sAllStrings Is Nothing Then
            MessageBox.Show("No language files...")
            End
        End If
        ' Captions are read by fixed line position. A file with fewer than 24 lines throws part
        ' way through, the empty Catch swallows the exception, and every caption after the last
        ' line present stays Nothing.
        Try
            Back = sAllStrings(0)
            sNext = sAllStrings(1)
            Finish = sAllStrings(2)
            Cancel = sAllStrings(3)
            Help = sAllStrings(4)
            Browse = sAllStrings(5)
            Load_CAD = sAllStrings(6)
            Create_PPaths = sAllStrings(7)
            Export_NCProgram = sAllStrings(8)
            Load_Results = sAllStrings(9)
            Export_Results = sAllStrings(10)
            Select_TRODE_file = sAllStrings(11)
            No_predefined_points_create_inspection_groups = sAllStrings(12)
            Create_Best_Fit = sAllStrings(13)
            Best_Fit = sAllStrings(14)
            Safe_Z = sAllStrings(15)
            Probe_tool = sAllStrings(16)
            sWPCS = sAllStrings(17)
            have_you_run_the_probepaths = sAllStrings(18)
            Do_you_want_to_perform_Further_inspection = sAllStrings(19)
            Select_region_to_inspect = sAllStrings(20)
            warning_correct_alignment = sAllStrings(21)
            best_fit_limits = sAllStrings(22)
            saving_doc = sAllStrings(23)

            btnBack.Text = Back
            btnNext.Text = sNext
            btnFinish.Text = Finish
            btn_stop.Text = Cancel
            btnHelp.Text = Help
            btnLoadCAD.Text = Browse
            lblSafeZ.Text = Safe_Z
            lblPageTitle.Text = Load_CAD

        Catch
        End Try
        ' Page 1 is laid out before ParseConfig runs, so at this point the page 2 safe-Z box is
        ' filled from a still-empty PPathSafeZ. It is filled again when page 2 is activated.
        ActivateWizardPage(intActiveWizardPage)

        Me.Refresh()
        ParseConfig()
        ' Empties <temp>\temp\CNCElectrode so that files left over from an earlier run cannot be
        ' mixed into a new extraction.
        CleanTempFolder()
        Me.Hide()
        MyBase.Show()


    End Sub
    ''' <summary>
    ''' Returns one array element per line of the file, or Nothing when the file does not exist.
    ''' </summary>
    Function Localise(sFileName As String) As String()
        Localise = Nothing
        If System.IO.File.Exists(sFileName) Then
            Localise = System.IO.File.ReadAllLines(sFileName)
        End If
    End Function

    ''' <summary>
    ''' Streams the settings XML. Each limit element fills the low/high pair chosen by its address
    ''' letter, and letters other than X, Y, Z, A, B and C are ignored. A dont_test_* element ticks
    ''' its check box, whose handler then sets the matching flag. A value that does not convert
    ''' aborts the rest of the read with a message, but pairs already stored are kept, and the text
    ''' boxes are refreshed either way.
    ''' </summary>
    Sub LoadDBLimitsFromFile(ByVal sFileName As String)
        ' Setting XmlResolver to Nothing stops the reader from fetching any external resource
        ' named in the document.
        Dim oReader As XmlReader = New XmlTextReader(sFileName) With {.XmlResolver = Nothing}
        Dim sUnit As String

        Dim sAddress As String
        Dim sLow As String
        Dim sHigh As String
        Try
            While (oReader.Read())
                Select Case oReader.NodeType
                    Case XmlNodeType.Element
                        Select Case oReader.Name
                            Case "limit"
                                sAddress = oReader.GetAttribute("address")
                                sLow = oReader.GetAttribute("low")
                                sHigh = oReader.GetAttribute("high")
                                sUnit = oReader.GetAttribute("units")
                                Select Case sAddress
                                    Case "X"
                                        dBFLimits(0) = Convert.ToDouble(frmElectrodeInspection.s_CorrectDecimalSeparator_display(sLow))
                                        dBFLimits(1) = Convert.ToDouble(frmElectrodeInspection.s_CorrectDecimalSeparator_display(sHigh))
                                    Case "Y"
                                        dBFLimits(2) = Convert.ToDouble(frmElectrodeInspection.s_CorrectDecimalSeparator_display(sLow))
                                        dBFLimits(3) = Convert.ToDouble(frmElectrodeInspection.s_CorrectDecimalSeparator_display(sHigh))
                                    Case "Z"
                                        dBFLimits(4) = Convert.ToDouble(frmElectrodeInspection.s_CorrectDecimalSeparator_display(sLow))
                                        dBFLimits(5) = Convert.ToDouble(frmElectrodeInspection.s_CorrectDecimalSeparator_display(sHigh))
                                    Case "A"
                                        dBFLimits(6) = Convert.ToDouble(frmElectrodeInspection.s_CorrectDecimalSeparator_display(sLow))
                                        dBFLimits(7) = Convert.ToDouble(frmElectrodeInspection.s_CorrectDecimalSeparator_display(sHigh))
                                    Case "B"
                                        dBFLimits(8) = Convert.ToDouble(frmElectrodeInspection.s_CorrectDecimalSeparator_display(sLow))
                                        dBFLimits(9) = Convert.ToDouble(frmElectrodeInspection.s_CorrectDecimalSeparator_display(sHigh))
                                    Case "C"
                                        dBFLimits(10) = Convert.ToDouble(frmElectrodeInspection.s_CorrectDecimalSeparator_display(sLow))
                                        dBFLimits(11) = Convert.ToDouble(frmElectrodeInspection.s_CorrectDecimalSeparator_display(sHigh))
                                End Select

                            ' The file can only tick these boxes, so a box that is already ticked
                            ' stays ticked when the element is absent.
                            Case "dont_test_original_alignment"
                                chkAlignment.Checked = True

                            Case "dont_test_bestfit_alignment"
                                chkBF.Checked = True

                        End Select
                End Select
            End While
        Catch ex As Exception
            MessageBox.Show("electrode_settings.xml has the wrong decimal symbol for this locale. Please update it.")

        End Try

        ' These lines run after the Try block whether or not parsing failed, so the reader is
        ' closed and the GUI shows whatever was loaded.
        oReader.Close()
        oReader = Nothing
        UpdateGUILimits()
    End Sub
    ''' <summary>
    ''' For each j from 1 to 12, finds the TextBox named "txt" &amp; j among the dpLimits children
    ''' and shows dBFLimits(j-1) rounded to the document's digit count. piObject.doc must be open
    ''' when this is called.
    ''' </summary>
    Sub UpdateGUILimits()
        For j As Integer = 1 To 12
            For Each oChildControl As Control In Me.dpLimits.Controls
                If oChildControl.GetType Is GetType(System.Windows.Forms.TextBox) Then
                    If oChildControl.Name = "txt" & j.ToString Then
                        oChildControl.Text = FormatNumber(dBFLimits(j - 1), piObject.doc.NumberOfDigits)
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Inverse of UpdateGUILimits. Val reads only a leading number using "." as the decimal point,
    ''' so "0.05mm" gives 0.05 and "abc" gives 0, and it does not throw on text. The separator
    ''' helper runs first so that locale-formatted text reaches Val in that form.
    ''' </summary>
    Sub LoadDBFLimitsFromTheGui()
        Dim str As String = ""
        For j As Integer = 1 To 12
            For Each oChildControl As Control In Me.dpLimits.Controls
                If oChildControl.GetType Is GetType(System.Windows.Forms.TextBox) Then
                    If oChildControl.Name = "txt" & j.ToString Then
                        str = frmElectrodeInspection.s_CorrectDecimalSeparator_display(oChildControl.Text)
                        Try
                            dBFLimits(j - 1) = Val(str)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The high value is passed before the low value. The attribute names must stay the ones
    ''' LoadDBLimitsFromFile reads: units, high, low and address.
    ''' </summary>
    Private Sub WriteLimitElement(w As XmlWriter, sUn As String, sHigh As String, sLow As String, sAddress As String)
        sHigh = frmElectrodeInspection.s_CorrectDecimalSeparator_write(sHigh)
        sLow = frmElectrodeInspection.s_CorrectDecimalSeparator_write(sLow)
        w.WriteStartElement("limit")
        w.WriteAttributeString("units", sUn)
        w.WriteAttributeString("high", sHigh)
        w.WriteAttributeString("low", sLow)
        w.WriteAttributeString("address", sAddress)
        w.WriteEndElement()

    End Sub
    ''' <summary>
    ''' Writes &lt;sStartElement&gt;sElement&lt;/sStartElement&gt; as a text-only element.
    ''' </summary>
    Private Sub WriteReportVariableElement(w As XmlWriter, sStartElement As String, sElement As String)
        w.WriteStartElement(sStartElement)
        w.WriteString(sElement)
        w.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Writes one section element carrying the given attribute and a fixed list of six var
    ''' children. saveLimits uses it for the GF custom_output block.
    ''' </summary>
    Private Sub WriteSectionOffsets(w As XmlWriter, sAttribute As String, sValue As String)
        sValue = frmElectrodeInspection.s_CorrectDecimalSeparator_write(sValue)
        w.WriteStartElement("section")
        w.WriteAttributeString(sAttribute, sValue)

        WriteReportVariableElement(w, "var", "RealU")
        WriteReportVariableElement(w, "var", "UMaxDev")
        WriteReportVariableElement(w, "var", "Offset_X")
        WriteReportVariableElement(w, "var", "Offset_Y")
        WriteReportVariableElement(w, "var", "Offset_Z")
        WriteReportVariableElement(w, "var", "Offset_C")
        w.WriteEndElement()
    End Sub
    Private Sub WriteSectionRealSparkGap(w As XmlWriter, sAttribute As String, sValue As String)
    End Sub
    ''' <summary>
    ''' Rewrites the whole settings file: the version attribute, optional inspection_groups flags,
    ''' six limit pairs and, for the GF flavour, custom_output. The units come from the open
    ''' document, so piObject.doc must exist.
    ''' </summary>
    Function saveLimits(sBFLimitsFile As String, sVersion As String) As Boolean
        saveLimits = False

        Dim iDigits As Integer = piObject.doc.NumberOfDigits
        Dim iAngleDigits As Integer = piObject.doc.NumberOfDigitsAngle

        Dim sLinUnit As String = ""
        ' A Units value of 0 is written as "inch", and any other value as "mm".
        If piObject.doc.Units = 0 Then
            sLinUnit = "inch"
        Else
            sLinUnit = "mm"
        End If

        Dim sAnUnit As String = ""
        ' Angles are labelled "deg" when the document shows minutes, and "rad" otherwise.
        If piObject.doc.ShowAnglesWithMinutes = True Then 'DEGREES
            sAnUnit = "deg"
        Else
            sAnUnit = "rad"
        End If

        Dim myWriterSettings As New XmlWriterSettings()
        myWriterSettings.Indent = True
        myWriterSettings.Encoding = System.Text.Encoding.Default
        ' XmlWriter.Create replaces any existing file at this path.
        Dim w As XmlWriter = XmlWriter.Create(sBFLimitsFile, myWriterSettings)

        w.WriteStartDocument()
        w.WriteStartElement("electrode_settings")
        w.WriteAttributeString("version", sVersion)

        ' The element names written here are the same ones LoadDBLimitsFromFile turns back into
        ' ticked boxes, so the check state round-trips. Value 0 writes no inspection_groups
        ' element at all.
        Select Case Me.binAutomationServerChecks
            Case AutomationServerChecks.AlgmnYes
                w.WriteStartElement("inspection_groups")
                w.WriteElementString("dont_test_original_alignment", "")
                w.WriteEndElement()
            Case AutomationServerChecks.BFYes
                w.WriteStartElement("inspection_groups")
                w.WriteElementString("dont_test_bestfit_alignment", "")
                w.WriteEndElement()
            Case AutomationServerChecks.BFYes Or AutomationServerChecks.AlgmnYes
                w.WriteStartElement("inspection_groups")
                w.WriteElementString("dont_test_original_alignment", "")
                w.WriteElementString("dont_test_bestfit_alignment", "")
                w.WriteEndElement()
            Case AutomationServerChecks.NoneChecked
        End Select

        w.WriteStartElement("bestfit_limits")
        ' Each axis passes its odd index as high and its even index as low, so X writes
        ' dBFLimits(1) as high and dBFLimits(0) as low. Linear axes round to NumberOfDigits, and
        ' A, B and C round to NumberOfDigitsAngle.
        WriteLimitElement(w, sLinUnit, (FormatNumber(dBFLimits(1), iDigits) & ""), (FormatNumber(dBFLimits(0), iDigits) & ""), "X")
        WriteLimitElement(w, sLinUnit, (FormatNumber(dBFLimits(3), iDigits) & ""), (FormatNumber(dBFLimits(2), iDigits) & ""), "Y")
        WriteLimitElement(w, sLinUnit, (FormatNumber(dBFLimits(5), iDigits) & ""), (FormatNumber(dBFLimits(4), iDigits) & ""), "Z")
        WriteLimitElement(w, sAnUnit, (FormatNumber(dBFLimits(7), iAngleDigits) & ""), (FormatNumber(dBFLimits(6), iAngleDigits) & ""), "A")
        WriteLimitElement(w, sAnUnit, (FormatNumber(dBFLimits(9), iAngleDigits) & ""), (FormatNumber(dBFLimits(8), iAngleDigits) & ""), "B")
        WriteLimitElement(w, sAnUnit, (FormatNumber(dBFLimits(11), iAngleDigits) & ""), (FormatNumber(dBFLimits(10), iAngleDigits) & ""), "C")
        w.WriteEndElement()

        ' Only the GF flavour gets the custom_output section.
        If Me.ElectrodeFlavour = "GF" Then
            w.WriteStartElement("custom_output")
            WriteSectionOffsets(w, "name", "OEMVariables")
            w.WriteEndElement()
        End If


        w.WriteEndElement()
        w.WriteEndDocument()
        w.Close()
        w = Nothing
        GC.Collect()
    End Function
    ''' <summary>
    ''' Returns the trimmed text after the first "=", so "Folder = C:\x" gives "C:\x". When the line
    ''' has no "=", InStr returns 0, Mid starts at 1, and the whole line is returned trimmed.
    ''' </summary>
    Public Function GetValue(sLine As String) As String

        GetValue = Trim(Mid(sLine, InStr(sLine, "=") + 1))
    End Function

    ''' <summary>
    ''' Copies this run's settings from frmElectrodeInspection. The alignment file is the electrode
    ''' or the non-electrode one depending on gIsElectrode.
    ''' </summary>
    Sub ParseConfig()
        CADFilesFolder = frmElectrodeInspection.CADFilesFolder
        OutputFolder = frmElectrodeInspection.OutputFolder
        BFAuto = frmElectrodeInspection.BFAuto
        BFItems = frmElectrodeInspection.BFItems

        sTempDrive = Path.GetTempPath()
        CHUCKAlignmentsFolder = frmElectrodeInspection.CHUCKAlignmentsFolder
        If frmElectrodeInspection.gIsElectrode Then
            strAlignmentFile = frmElectrodeInspection.E_Alignment
        Else
            strAlignmentFile = frmElectrodeInspection.W_Alignment
        End If
        PPathSafeZ = frmElectrodeInspection.PPathSafeZ
        Try
            ' CType converts using the current culture. Empty or non-numeric text throws, and the
            ' default of 12 is used instead.
            dblPPathSafeZ = CType(PPathSafeZ, Double)
        Catch
            dblPPathSafeZ = 12.0
        End Try

        CopyTranslationToUUDatum = frmElectrodeInspection.bCopyTranslationToUUDatum.ToString
        bCopyTranslationToUUDatum = frmElectrodeInspection.bCopyTranslationToUUDatum

        CHUCKAlignmentsFolder = frmElectrodeInspection.CHUCKAlignmentsFolder
        CreatePWIandRun = frmElectrodeInspection.CreatePWIandRun.ToString
        ElectrodeFlavour = frmElectrodeInspection.ElectrodeFlavour
    End Sub
    ''' <summary>
    ''' Only lays out controls for a page, apart from page 2, which also lists files or groups. The
    ''' page number is stored at the end, so callers can pass a number this method does not handle
    ''' and the value is still recorded.
    ''' </summary>
    Sub ActivateWizardPage(iPage As Integer)

        Select Case iPage
            ' File selection page. Next and Finish stay disabled until a file is loaded or an item
            ' is selected. Back is disabled only when the page is entered as 0.
            Case 0, 1
                ActivateButton(btnLoadCAD)
                btnLoadCAD.Text = Browse
                CheckedListBox1.Items.Clear()
                Me.Refresh()
                btnLoadCAD.Visible = True
                DisplayPage2Controls(False)
                DisplayPage3Controls(False)
                DisplayPage4Controls(False)
                DisplayPage5Controls(False)
                CheckedListBox1.Visible = True
                If iPage = 0 Then btnBack.Enabled = False
                lblPageTitle.Text = Load_CAD
                picTure.Image = My.Resources._Select

                picWorkFlow.Image = My.Resources._1
                CheckedListBox1.RightToLeft = RightToLeft.No
                btnNext.Enabled = False
                btnFinish.Enabled = False

            Case 2


                CheckedListBox1.Visible = False

                'Enumerate measuring points operations
                picWorkFlow.Image = My.Resources._2
                btnNext.Enabled = False
                btnFinish.Enabled = False
                btnLoadCAD.Visible = False

                DisplayPage2Controls(True)
                DisplayPage3Controls(False)
                DisplayPage4Controls(False)
                lblPageTitle.Text = Create_PPaths
                CheckedListBox1.Items.Clear()


                Cursor = Cursors.WaitCursor
                ' A trode electrode folder was chosen on page 1, so its inspection point files are
                ' listed. A plain CAD file leaves the path as Nothing and takes the Else branch.
                If Not (sSelectedCADFilePath) Is Nothing Then

                    ' Fills CheckedListBox1 and dictPTSFiles and returns the inspection folder
                    ' path. GetFilesFromFolder then fills sPTSFiles, which PTSFileIdentifier
                    ' searches, and returns an empty array when that folder does not exist.
                    Dim strPathExPts As String = EnumerateInspectionPointsFiles(sSelectedCADFilePath)
                    sPTSFiles = GetFilesFromFolder(strPathExPts, "*.pts")

                    Cursor = Cursors.Default

                    btnBack.Enabled = True
                    btnLoadCAD.Visible = False
                    CheckedListBox1.Refresh()
                    Cursor = Cursors.Default

                    piObject.Iso1()
                    Me.Refresh()
                Else


                    ' Without an archive, electrodes first choose a type with the radio buttons,
                    ' whose handlers build the group list. Other parts get the FORM list at once.
                    If frmElectrodeInspection.gIsElectrode Then
                        grpTypeToMeasure.Visible = True
                        rbElType1.Visible = True
                        rbElType1.Enabled = True
                        rbElType2.Visible = True
                        rbElType2.Enabled = True
                    Else
                        grpTypeToMeasure.Visible = False
                        CreateListOfInterractiveInspGroups()
                    End If


                    grpTypeToMeasure.Refresh()
                End If
                Me.Refresh()

                Me.TopMost = True
                Cursor = Cursors.WaitCursor
                Me.Refresh()
            ' Clearing both dictionaries here means page 2's selections no longer resolve. This
            ' page mainly shows Next, which runs best-fit handling in btnNext_Click.
            Case 3
                txtSafeZ.Visible = False
                lblSafeZ.Visible = False

                picWorkFlow.Image = My.Resources._3


                ' The title is replaced with fixed English text, overriding the localised string
                ' for the rest of the run.
                Select_region_to_inspect = "Add more items?"

                lblPageTitle.Text = Select_region_to_inspect
                dictPTSFiles.Clear()
                dictPWIFiles.Clear()

                DisplayPage2Controls(False)
                DisplayPage3Controls(False)
                DisplayPage4Controls(False)
                DisplayPage5Controls(False)
                btnBack.Enabled = False
                btnNext.Enabled = True

                CheckedListBox1.Items.Clear()

                picTure.Image = My.Resources.Probe

                DisplayPage4Controls(False)

                CheckedListBox1.Items.Clear()

                btnBack.Enabled = False
                CheckedListBox1.Visible = False

                dpLimits.Visible = False

            ' Shows the limits panel so the values loaded on page 3 can be edited. Page 5's Next
            ' reads them back from the text boxes.
            Case 4
                picWorkFlow.Image = My.Resources._4
                lblPageTitle.Text = "Edit values if needed and press Next"
                DisplayPage4Controls(True)
                dpLimits.Visible = True
                dpLimits.Enabled = True


            ' Shows the output folder group, prefilled from OutputFolder by DisplayPage5Controls.
            Case 5
                picWorkFlow.Image = My.Resources._5
                lblPageTitle.Text = saving_doc


                DisplayPage4Controls(False)
                DisplayPage5Controls(True)

                btnBack.Enabled = False
                btnNext.Enabled = True


            ' Last active page: only Finish is enabled.
            Case 6
                grpOutputFolder.Enabled = False
                picWorkFlow.Image = My.Resources._6
                btnFinish.Enabled = False
                grpOutputFolder.Visible = False
                btnNext.Enabled = False
                btnFinish.Enabled = True

        End Select
        ' The page is stored even for values no case handles, such as 7.
        intActiveWizardPage = iPage

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Because FileName is reset first, a cancelled dialog returns an empty string.
    ''' </summary>
    Private Function GetCXMFileName() As String

        OpenFileDialog1.Filter = "CXM file (*.cxm)|*.cxm|All Files|*.*"
        OpenFileDialog1.Title = "Select cxm file"
        OpenFileDialog1.InitialDirectory = Me.ControlMSRFilesFolder
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        Return OpenFileDialog1.FileName
    End Function
    Private Function GetMSRFileName() As String

        OpenFileDialog1.Filter = "MSR file (*.msr)|*.msr|All Files|*.*"
        OpenFileDialog1.Title = "Select MSR file"
        OpenFileDialog1.InitialDirectory = Me.ControlMSRFilesFolder
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        Return OpenFileDialog1.FileName
    End Function

    ''' <summary>
    ''' Appends "\inspection" to the folder and lists each .pts file there by name without its
    ''' extension, for example "E01_top.pts" as "E01_top". An item is pre-checked when lblPWIFile's
    ''' text contains that name. The path with "\inspection" is returned even when the folder does
    ''' not exist.
    ''' </summary>
    Private Function EnumerateInspectionPointsFiles(sPath As String) As String
        Dim str As String = ""

        dictPTSFiles.Clear()

        sPath = sPath & "\inspection"
        If Directory.Exists(sPath) Then


            Dim aDirs() As String
            aDirs = GetFilesFromFolder(sPath, "*.pts")
            Dim i As Integer

            For i = 0 To aDirs.Count - 1 Step 1
                str = Path.GetFileName(aDirs(i))
                str = Replace(str, IO.Path.GetExtension(str), "")

                ' lblPWIFile holds the PWI names found for the electrode on page 1, so point sets
                ' that already have a PWI are shown checked.
                If InStr(Me.lblPWIFile.Text, str) > 0 Then
                    CheckedListBox1.Items.Add(str, True)
                Else
                    CheckedListBox1.Items.Add(str, False)
                End If


                dictPTSFiles.Add(str, aDirs(i))
            Next
        End If
        CheckedListBox1.Refresh()
        Return sPath
    End Function
    ''' <summary>
    ''' Hides btnLoadCAD and then shows the given button, so passing btnLoadCAD itself leaves it
    ''' visible.
    ''' </summary>
    Sub ActivateButton(btn As Button)
        btnLoadCAD.Visible = False
        btn.Visible = True
    End Sub
    ''' <summary>
    ''' Works only on page 0 or 1. A cancelled dialog leaves the page unchanged, and any chosen file
    ''' hides the Browse button and enables Next.
    ''' </summary>
    Private Sub btnLoadCAD_Click(sender As System.Object, e As System.EventArgs) Handles btnLoadCAD.Click
        Select Case intActiveWizardPage
            Case 0, 1
                'if trode file copy to temp folder and unzip to temp\trodename\
                CleanTempFolder()
                Cursor = Cursors.WaitCursor : Me.Refresh()

                sTrodeFile = ""
                OpenFileDialog1.Filter = "All Files|*.*|TRODE file (*.trode)|*.trode"
                OpenFileDialog1.Title = Select_TRODE_file
                OpenFileDialog1.InitialDirectory = CADFilesFolder
                OpenFileDialog1.FileName = ""
                OpenFileDialog1.ShowDialog()

                sTrodeFile = OpenFileDialog1.FileName
                If sTrodeFile = "" Then
                    Cursor = Cursors.Default
                    Exit Sub
                End If

                CADFilesFolder = System.IO.Path.GetDirectoryName(sTrodeFile)


                ' The test is case-sensitive and looks anywhere in the path. Without ".trode", the
                ' file is listed by its name relative to CADFilesFolder and is later loaded
                ' through AutoExchange.
                If InStr(sTrodeFile, ".trode") = 0 Then
                    CheckedListBox1.Items.Add(Replace(sTrodeFile, CADFilesFolder & "\", ""))
                Else

                    ' Extraction runs on the worker thread. The list is built in
                    ' RunWorkerCompleted, not here, so CheckedListBox1 is still empty when this
                    ' handler returns.
                    Dim arguments As New ArgumentType
                    arguments.bres = False
                    BackgroundWorker1.RunWorkerAsync(arguments)

                    BackgroundWorker1.Dispose()

                End If

                Cursor = Cursors.Default : Me.Refresh()

        End Select
        btnLoadCAD.Visible = False
        btnNext.Enabled = True
    End Sub
    ''' <summary>
    ''' Each contents.txt line becomes a list row and a dictPWIFiles key. PWI files whose full path
    ''' contains the line are collected as line-break-prefixed names, and the row is checked when
    ''' any are found. For example, line "E01" with "...\E01\inspection\E01_top.pwi" stores a line
    ''' break and "E01_top.pwi", and the row is checked. Matching is by substring, so "E1" also
    ''' matches files under "E10".
    ''' </summary>
    Private Sub BuildElectrodeListFromContentsFile(ByVal sFileName As String)


        ' Must match the folder unzip uses: the archive's file name, extension included, under
        ' the temp folder's temp\CNCElectrode.
        Dim sAllFilesInExtractedFolder As String = sTempDrive & "temp\CNCElectrode\" & Path.GetFileName(sFileName)

        Dim aFiles() As String
        Dim str As String = ""
        Dim x As Integer = 0

        aFiles = Nothing
        Dim sPWIName As String = ""
        Dim sDGKFiles() As String
        ' A folder that unzip could not fill (a damaged archive) is reported by the Catch below.
        Try
        sDGKFiles = IO.Directory.GetFiles(sAllFilesInExtractedFolder, "*.DGK", SearchOption.AllDirectories)

        Dim sPWIFiles() As String = IO.Directory.GetFiles(sAllFilesInExtractedFolder, "*.pwi", SearchOption.AllDirectories)


        Dim s1 As String = ""
        Dim s2 As String = ""

            Directory.SetCurrentDirectory(sAllFilesInExtractedFolder)
            Dim sr As StreamReader = New StreamReader(sAllFilesInExtractedFolder & "\contents.txt", Me.enc, False, 1024)


            ' A repeated line makes dictPWIFiles.Add throw. The Catch shows the message, and the
            ' list stops at that line.
            Do While Not sr.EndOfStream()
                str = sr.ReadLine
                s2 = ""
                ReDim Preserve aFiles(x)
                aFiles(x) = str


                For Each sPWIPath As String In sPWIFiles
                    s1 = sPWIPath
                    If InStr(s1, str) > 0 Then

                        sPWIName = Path.GetFileName(s1)
                        s2 = s2 & vbCrLf & sPWIName
                    End If
                Next
                dictPWIFiles.Add(str, s2)

                CheckedListBox1.Items.Add(aFiles(x))

                ' x is the index of the row just added, provided the list was empty when reading
                ' started.
                If Not (s2 = "") Then CheckedListBox1.SetItemChecked(x, True)

                x += 1
            Loop
            sr.Close()
            sr = Nothing
            GC.Collect()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub

        End Try
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Closes the document without saving, disposes the form, empties the temp area ignoring
    ''' errors, and ends the process.
    ''' </summary>
    Private Sub btn_stop_Click_1(sender As System.Object, e As System.EventArgs) Handles btn_stop.Click
        Cursor = Cursors.Default
        If Not (piObject.doc Is Nothing) Then piObject.doc.Close(False)
        Directory.GetCurrentDirectory()
        piObject.doc = Nothing
        Dispose(True)

        Try
            CleanTempFolder()
        Catch
        End Try
        End

    End Sub

    ''' <summary>
    ''' Returns the first path in sPTSFiles that contains the given text, or an empty string when
    ''' none does. sPTSFiles must have been filled on page 2.
    ''' </summary>
    Private Function PTSFileIdentifier(ByVal sSelectedPTSItem As String) As String
        PTSFileIdentifier = ""
        For i As Integer = 0 To sPTSFiles.Count - 1


            If InStr(sPTSFiles(i), sSelectedPTSItem) > 0 Then

                PTSFileIdentifier = sPTSFiles(i)
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' Besides listing the subfolders, this changes the process's current directory to sPath.
    ''' </summary>
    Function GetFoldersFromFolder(sPath As String) As String()
        Directory.SetCurrentDirectory(sPath)
        GetFoldersFromFolder = Directory.GetDirectories(sPath)
    End Function

    ''' <summary>
    ''' Returns an empty array when the folder is missing. Otherwise it moves the current directory
    ''' there and returns matches from that folder only, without subfolders.
    ''' </summary>
    Function GetFilesFromFolder(sPath As String, Optional sPattern As String = "*.dgk") As String()
        Dim aDirs() As String

        Dim x As Integer = 0
        Dim str As String
        Dim aFLs() As String = New String() {}

        If Not Directory.Exists(sPath) Then Return aFLs
        Directory.SetCurrentDirectory(sPath)

        aFLs = Directory.GetFiles(sPath, sPattern)
        If InStr(sPattern, ".dgk") > 0 Then
            If aFLs.Length <> 0 Then str = aFLs(0)
        End If

        Return aFLs
    End Function

    ''' <summary>
    ''' Does the work of the current page and then advances one page, capped at 7. Exit Sub paths
    ''' leave the page unchanged. Page 5's folder errors step back one first, so the common +1
    ''' re-shows page 5. Page 3's GoTo skips the advance, and a confirmed run on page 3 adds an
    ''' extra step so that Next lands on page 5.
    ''' </summary>
    Private Sub btnNext_Click(sender As System.Object, e As System.EventArgs) Handles btnNext.Click
        Dim flgReturn As Boolean = False
        Select Case intActiveWizardPage

            Case 0, 1 : 'load trode make cad in Veltelio host
                bFORMExistsAlready = False
                btnNext.Enabled = False
                Dim flgFile As Boolean = False
                ' Archive branch: needs a selected electrode. It reads the electrode's first .xml
                ' file for burn direction and position, copies its first DGK into the inspection
                ' subfolder when there is one, and loads it.
                If InStr(sTrodeFile, ".trode") > 0 Then

                    Dim dgkFiles() As String

                    flgFile = False
                    If CheckedListBox1.SelectedItem Is Nothing Then Exit Sub
                    strSelectedElectrodeDirectory = CheckedListBox1.SelectedItem.ToString
                    ' The selected name is resolved against the extraction folder that unzip
                    ' stored in CADFilesFolder_temp.
                    sSelectedCADFilePath = Path.GetFullPath(CADFilesFolder_temp & "\" & strSelectedElectrodeDirectory)

                    Cursor = Cursors.WaitCursor : Me.Refresh()
                    dgkFiles = IO.Directory.GetFiles(sSelectedCADFilePath, "*.DGK")
                    Dim xDoc As XDocument
                    Dim fs As XmlReader
                    fs = Xml.XmlReader.Create(IO.Directory.GetFiles(sSelectedCADFilePath, "*.xml")(0))
                    xDoc = XDocument.Load(fs)

                    Dim iIndex As Integer = 0
                    ' InStr is 1-based and Substring is 0-based, so iIndex - 1 starts at the match
                    ' and 6 characters give exactly "inches". sInches keeps its earlier value when
                    ' the text has no match.
                    iIndex = InStr(xDoc.ToString, "inches")
                    If iIndex > 0 Then
                        sInches = xDoc.ToString.Substring(iIndex - 1, 6)
                    End If

                    piObject.BurnDirectionAndDepth = piObject.ExtractBurnDirectionFromXDocument(xDoc)
                    piObject.PositionRelativeToPart = piObject.ExtractPositionRelativeToPart(xDoc)

                    fs.Close()
                    xDoc = Nothing
                    GC.Collect()

                    sDGKFile = dgkFiles(0)
                    Dim dgkFilesFolder As String = IO.Directory.GetParent(sDGKFile).FullName
                    Dim sNewDGKFile As String = ""
                    Dim inspectionFolder As String
                    inspectionFolder = dgkFilesFolder & "\inspection"
                    ' Swaps the folder prefix, so "...\E01\part.dgk" becomes
                    ' "...\E01\inspection\part.dgk", overwriting any copy already there. The
                    ' loaded document then sits beside the point files.
                    If Directory.Exists(inspectionFolder) Then
                        sNewDGKFile = Replace(sDGKFile, dgkFilesFolder, inspectionFolder)
                        IO.File.Copy(sDGKFile, sNewDGKFile, True)
                        sDGKFile = Path.GetFullPath(sNewDGKFile)
                    End If
                    Try
                        piObject.LoadCAD_DGK(sDGKFile)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                        Exit Sub
                    End Try
                Else
                    ' Plain CAD branch: the single listed file is ticked and exchanged into the
                    ' document, and bFORMExistsAlready records whether a FORM item came with it,
                    ' which CreateListOfInterractiveInspGroups uses.
                    If CheckedListBox1.GetItemChecked(0) = False Then
                        CheckedListBox1.SetItemChecked(0, True)
                    End If
                    CheckedListBox1.Refresh()

                    piObject.AutoExchange(sTrodeFile)
                    bFORMExistsAlready = piObject.IsThereA_FORM_item

                End If
                ' The alignment is loaded after the CAD in both branches, because it is applied to
                ' the document just loaded.
                flgReturn = piObject.LoadAlignmentFromFile(strAlignmentFile, ElectrodeFlavour, frmElectrodeInspection.gIsElectrode, frmElectrodeInspection.ConventionalOutput)

                Cursor = Cursors.Default : Me.Refresh()
                btnNext.Enabled = True
                piObject.Iso1()
                piObject.ZoomFull()
                Me.TopMost = True
                btnNext.Enabled = True

            ' Archive files build points from the chosen .pts file. Any failure in that Try falls
            ' into the Catch, for example when no item is selected or sPTSFile is empty.
            Case 2 'load selected region to inspect
                If InStr(sTrodeFile, ".trode") > 0 Then
                    Try
                        Cursor = Cursors.Default
                        Me.Refresh()

                        ' SelectedItem.ToString throws when nothing is selected, which routes to
                        ' the Catch below.
                        Me.PartFilesFolder = CheckedListBox1.SelectedItem.ToString

                        Try
                            ' Non-numeric safe-Z text falls back to 12.
                            piObject.SafeZ = CType(txtSafeZ.Text, Double)
                        Catch ex As Exception
                            piObject.SafeZ = 12.0#
                        End Try

                        Cursor = Cursors.WaitCursor
                        Me.Refresh()

                        piObject.CreateDynamicPoints(sPTSFile)
                        Dim d As String = Path.GetDirectoryName(sPTSFile)
                        ' Builds the PWI name as <pts folder>\<electrode>_<selected item>.pwi, so
                        ' "...\E01\inspection", "E01" and "top" give
                        ' "...\E01\inspection\E01_top.pwi".
                        sPWIFile = d & "\" & strSelectedElectrodeDirectory & "_" & PartFilesFolder & ".pwi"

                        Cursor = Cursors.Default
                        Me.Refresh()

                    Catch
                        ' With more than two sequence items, the PWI goes into the electrode's
                        ' inspection folder. The name comes from the document name only when that
                        ' folder had to be created, and from the electrode folder otherwise. With
                        ' two items or fewer, the user is told to create inspection groups and the
                        ' page does not advance.
                        Dim s As String
                        If piObject.doc.SequenceItems.Count > 2 Then
                            Me.PartFilesFolder = sSelectedCADFilePath & "\" & "inspection"
                            If Not (Directory.Exists(PartFilesFolder)) Then
                                Directory.CreateDirectory(PartFilesFolder)
                                strSelectedElectrodeDirectory = piObject.doc.Name
                                s = PartFilesFolder & "\" & strSelectedElectrodeDirectory
                            End If
                            sPWIFile = PartFilesFolder & "\" & strSelectedElectrodeDirectory & ".pwi"
                        Else
                            MessageBox.Show(No_predefined_points_create_inspection_groups)
                            strSelectedElectrodeDirectory = ""
                            Exit Sub
                        End If
                    End Try
                    ' GF output that is not conventional shifts the CAD after the points are
                    ' created.
                    If ElectrodeFlavour = "GF" And frmElectrodeInspection.ConventionalOutput = False Then
                        piObject.ActiveteCadShift()
                    End If
                    btnNext.Enabled = True
                Else
                    btnNext.Enabled = False

                End If
                Cursor = Cursors.Default : Me.Refresh()
                piObject.ZoomFull()
                Me.TopMost = True

                Dim CurrentItem As Object = piObject.doc.ActiveMeasure


                piObject.doc.SequenceItems.Item(2).Visible = True
                If Not (piObject.doc.FeatureTab Is Nothing) Then

                    ' For a CNC surface-points group, a group with items runs feature command
                    ' 20613, ignoring errors. An empty group has the last sequence item deleted
                    ' after the active item moves to the one before it. Guided groups and other
                    ' types are left as they are.
                    Select Case piObject.doc.ActiveItem.ItemType
                        Case SylaDor.PWI_EntityItemType.pwi_grp_SurfPointsGuided_
                        Case SylaDor.PWI_EntityItemType.pwi_grp_SurfPointsCNC_
                            piObject.doc.ActiveGroup = piObject.doc.ActiveItem
                            If piObject.doc.ActiveGroup.SequenceItems.Count Then
                                Try
                                    piObject.doc.FeatureTab.Execute(20613)
                                Catch
                                End Try
                            Else
                                piObject.doc.ActiveItem = piObject.doc.SequenceItems.Item(piObject.doc.SequenceItems.Count - 1)
                                piObject.doc.SequenceItems.Item(piObject.doc.SequenceItems.Count).Delete()
                            End If
                        Case Else
                    End Select

                    piObject.doc.ActiveGroup = CType(Nothing, SylaDor.IPIEntity)

                End If
                CheckedListBox1.Visible = False
                If CheckedListBox1.Items.Count = 0 Then btnNext.Enabled = True
                Me.Refresh()

                piObject.CreateNominalVectorItem()

            ' Moves FORM to the end, checks for collisions on GF, then loads limits and handles
            ' the best fit.
            Case 3 'create interactively operations
                piObject.MoveFormToTheEnd()
                Dim nColls As Boolean

                If ElectrodeFlavour = "GF" Then
                    nColls = piObject.CheckForCollisions()
                    ' Only GF non-conventional electrodes are offered the switch to CMM grid mode
                    ' when collisions are found.
                    If nColls <> 0 Then

                        If frmElectrodeInspection.gIsElectrode = True And frmElectrodeInspection.ConventionalOutput = False Then

                            Dim dRes = MessageBox.Show("If CAD is upside down, change GRID MODE to CMM?", "Grid mode", MessageBoxButtons.YesNo)
                            If dRes = System.Windows.Forms.DialogResult.Yes Then
                                piObject.doc.GridMode = SylaDor.PWI_GridMode.pgm_CMM
                                piObject.Iso1()
                            End If

                        End If
                    End If
                End If
                piObject.Iso1()

                ' Limits come from the settings file when it exists, which also ticks the check
                ' boxes. Otherwise they are read back from the text boxes.
                If IO.File.Exists(sBFLimitsFile) Then
                    LoadDBLimitsFromFile(sBFLimitsFile)
                Else
                    LoadDBFLimitsFromTheGui()
                End If
                'Do they want to perform best fit?
                If BFAuto = "1" Then
                    flgReturn = piObject.CreateBestFit(BFItems)
                    If ElectrodeFlavour = "None" Or ElectrodeFlavour = "Offset" Then
                        MessageBox.Show("Please measure the session now.")
                    End If
                Else

                    ' Otherwise the user is asked whether to create the best fit.
                    If MessageBox.Show(Create_Best_Fit, Best_Fit, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then flgReturn = piObject.CreateBestFit(BFItems)
                    ' When run-after-create is configured, answering No jumps past the page
                    ' advance, so the wizard stays on page 3 without re-layout. Answering Yes
                    ' checks the results, shows pass or cross, and adds an extra step so the page
                    ' becomes 5.
                    If frmElectrodeInspection.CreatePWIandRun = True Then

                        If (MessageBox.Show(have_you_run_the_probepaths & "?", "Electrode Wizard - Inspection", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No) Then
                            GoTo HereWeAre
                        Else
                            flgReturn = piObject.CheckResultsOK()
                            ShowPicture_GreenOrRed(flgReturn)
                            intActiveWizardPage = intActiveWizardPage + 1
                        End If
                    End If

                End If
            ' Fills the report: Description is the document path without ".pwi", and Part No. is
            ' the electrode folder. It also shows every probe path, turns on verification,
            ' optionally adds a CAD view, and creates the user datum.
            Case 4
                picTure.Image = My.Resources.Report
                Me.TopMost = True
                Dim sRep As String = Replace(System.IO.Path.GetFileName(piObject.doc.FullPathName), ".pwi", "")

                piObject.EditReportVariable("Description", Replace(piObject.doc.FullPathName, ".pwi", ""))
                piObject.EditReportVariable("Part No.", strSelectedElectrodeDirectory)
                piObject.doc.ProbePathVisibility = SylaDor.PWI_PROBE_PATH_VISIBILITY.ppv_SHOW_ALL
                piObject.doc.ProbePathVerificationMode = True
                If frmElectrodeInspection.gAddCADViewImage Then piObject.CreateCADViewReportItem()
                piObject.CreateUserDefinedDatum(bCopyTranslationToUUDatum)

            ' The limits are read from the text boxes first, so that page 4's edits are what
            ' saveLimits writes. Saving runs before the folder check, so a retry after a missing
            ' folder saves again.
            Case 5
                LoadDBFLimitsFromTheGui()
                btnFinish.Enabled = False
                btnNext.Enabled = False
                If sPWIFile <> "" Then
                    piObject.doc.SaveAs(sPWIFile, True) 'save PWI file in relevant location
                End If


                ' Both paths are written with version "2".
                saveLimits(sBFLimitsFile, "2")


                saveLimits(sBFLimitsFileConfig, "2")


                piObject.SimulateBeforeFinish()
                piObject.Iso1()


                ' A folder that does not exist steps the page back one, and the common +1 then
                ' re-shows page 5 with the message.
                If System.IO.Directory.Exists(txtOutputFolderPath.Text) Then
                    OutputFolder = txtOutputFolderPath.Text

                Else
                    MessageBox.Show("Paste or use Browse button to select an existing folder")
                    intActiveWizardPage = intActiveWizardPage - 1
                    Exit Select
                End If

                ' VB treats Nothing as an empty string here, so this block runs only when a DGK
                ' was loaded, which happens on the archive path.
                If sDGKFile <> Nothing Then
                    sDir = IO.Directory.GetParent(sDGKFile).FullName 'dgk folder
                    sDDZFile = Replace(sDGKFile, ".dgk", ".ddz")

                    If System.IO.Directory.Exists(txtOutputFolderPath.Text) Then
                        OutputFolder = txtOutputFolderPath.Text
                    Else
                        MessageBox.Show("Paste or use Browse button to select an existing folder")
                        intActiveWizardPage = intActiveWizardPage - 1
                        Exit Select
                    End If

                    ' Copies the .ddz when present, otherwise the DGK, by swapping the sDir prefix
                    ' for OutputFolder. With sDir "C:\T\E01\inspection" and output "D:\out",
                    ' "C:\T\E01\inspection\a.ddz" is copied to "D:\out\a.ddz", overwriting any
                    ' file already there.
                    If System.IO.File.Exists(sDDZFile) Then
                        'here we remove the DGK folder i.e. the trodename\part and replace with outputfolder
                        sCADSavedSeparately = Replace(sDDZFile, sDir, OutputFolder, 1, -1, CompareMethod.Binary)
                        File.Copy(sDDZFile, sCADSavedSeparately, True)
                    Else
                        sCADSavedSeparately = Replace(sDGKFile, sDir, OutputFolder, 1, -1, CompareMethod.Binary)
                        File.Copy(sDGKFile, sCADSavedSeparately, True)
                    End If
                End If
                btnNext.Enabled = False
            Case -1
        End Select
        ' Pages never go beyond 7.
        intActiveWizardPage = intActiveWizardPage + 1
        If intActiveWizardPage > 7 Then intActiveWizardPage = 7
        ActivateWizardPage(intActiveWizardPage)

        Cursor = Cursors.Default : Me.Refresh()
' Jump target for answering No on page 3, which skips the advance and the re-layout.
HereWeAre:
    End Sub
    Private Sub ShowPicture_GreenOrRed(bOK As Boolean)
        If bOK Then
            picTure.Image = My.Resources.Pass
        Else
            picTure.Image = My.Resources.cross
        End If
        picTure.Refresh()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Refills txtSafeZ from PPathSafeZ even when hiding it. That raises txtSafeZ_TextChanged,
    ''' which resets dblPPathSafeZ from the text.
    ''' </summary>
    Private Sub DisplayPage2Controls(b As Boolean)
        'control page 2 controls
        lblSafeZ.Visible = b
        txtSafeZ.Visible = b
        txtSafeZ.Text = Me.PPathSafeZ
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' The list and the page 3 controls are shown as opposites: one set is visible exactly when the
    ''' other is hidden.
    ''' </summary>
    Private Sub DisplayPage3Controls(b As Boolean)
        'control page 3 controls
        grpServerChecks.Visible = b
        dpLimits.Visible = b
        rbElType1.Visible = b
        rbElType2.Visible = b
        grpTypeToMeasure.Visible = b
        CheckedListBox1.Visible = Not (b)
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' lblPWIFile, the list and the server checks are hidden whether or not b is set. Only the
    ''' output folder group follows b.
    ''' </summary>
    Private Sub DisplayPage5Controls(b As Boolean)
        'control page 5 controls
        lblPWIFile.Visible = False

        CheckedListBox1.Visible = False
        grpServerChecks.Visible = False
        SetLocation(grpOutputFolder, 7, 68)
        grpOutputFolder.Visible = b
        txtOutputFolderPath.Text = Me.OutputFolder
    End Sub
    Private Sub SetLocation(oControl As Control, X As Integer, Y As Integer)
        Dim p As Point
        p = Nothing
        p.X = X
        p.Y = Y
        oControl.Location = p
    End Sub
    ''' <summary>
    ''' Positions the server-check group and the limits panel before toggling them. The type group
    ''' is hidden on both settings of b.
    ''' </summary>
    Private Sub DisplayPage4Controls(b As Boolean)
        'control page 4 controls
        SetLocation(grpServerChecks, 19, 200)
        grpServerChecks.Visible = b
        SetLocation(dpLimits, 5, 87)
        dpLimits.Visible = b
        rbElType1.Visible = b
        rbElType2.Visible = b

        grpTypeToMeasure.Visible = False
        CheckedListBox1.Visible = Not (b)
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' After stepping back, any page from 0 to 3 goes to page 1. Leaving page 5 lands on 4, and
    ''' higher pages just drop by one. For example, 3 becomes 2 and then 1. Back is disabled
    ''' afterwards until a page or selection enables it again.
    ''' </summary>
    Private Sub btnBack_Click(sender As System.Object, e As System.EventArgs) Handles btnBack.Click
        intActiveWizardPage = intActiveWizardPage - 1
        If intActiveWizardPage < 0 Then intActiveWizardPage = 0
        ' Because every early page maps to 1, Back always restarts at file selection rather than
        ' the previous step.
        Select Case intActiveWizardPage
            Case 0 : intActiveWizardPage = 1
            Case 1 : intActiveWizardPage = 1
            Case 2 : intActiveWizardPage = 1
            Case 3 : intActiveWizardPage = 1
            Case 4
        End Select

        ActivateWizardPage(intActiveWizardPage)
        btnBack.Enabled = False
    End Sub
    Private Sub btnConfig_Click(sender As System.Object, e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Builds an MSXML DOM through the host, adds a root element named after PartFilesFolder, lets
    ''' the active document write its XML output for the active measure into it, and saves it to the
    ''' file. An empty file name does nothing.
    ''' </summary>
    Private Sub ExportSessionAsXML(ByVal sFileName As String)

        If sFileName = "" Then Return
        Dim pXML As Object = piObject.pi.CreateLocalObject("Msxml2.DOMDocument")
        pXML.async = False

        Dim pXMLItem As Object
        Try
            ' An invalid element name, such as a path containing backslashes, makes CreateElement
            ' throw, and nothing is written.
            pXMLItem = pXML.CreateElement(PartFilesFolder)
        Catch ex As Exception
            Exit Sub
        End Try

        pXML.appendChild(pXMLItem)
        piObject.pi.ActiveDocument.XMLOutput(pXMLItem, 2, piObject.pi.ActiveDocument.ActiveMeasure)
        pXML.save(sFileName)
        pXML = Nothing

    End Sub
    ''' <summary>
    ''' Restores the real measure, copies the .ddz and PWI to the output folder when a .ddz exists,
    ''' then finishes the archive or plain-CAD case and ends the process.
    ''' </summary>
    Private Sub btnFinish_Click(sender As System.Object, e As System.EventArgs) Handles btnFinish.Click


        piObject.RecoverRealMeasure()

        piObject.Iso1()

        Dim sDDZFolder As String = ""
        ' sDDZFile is set only on page 5's archive path, so plain CAD files skip this block.
        If IO.File.Exists(sDDZFile) Then
            sDDZFolder = IO.Path.GetDirectoryName(sDDZFile)
            Try
                sCADSavedSeparately = Replace(sDDZFile, sDDZFolder, OutputFolder, 1, -1, CompareMethod.Binary)
            Catch
                'here we remove the DGK folder i.e. the trodename\part and replace with outputfolder
                sCADSavedSeparately = Replace(sDDZFile, sDir, OutputFolder, 1, -1, CompareMethod.Binary)

            End Try
            File.Copy(sDDZFile, sCADSavedSeparately, True)
            piObject.doc.SaveAs(sPWIFile)
            Try
                File.Copy(sPWIFile, Replace(piObject.doc.FullPathName, sDir, OutputFolder, 1, -1, CompareMethod.Binary), True)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                MessageBox.Show("Select another location.")

            End Try

        End If


        Dim sPWIFileName As String = OutputFolder
        Dim sTargetFile As String = ""
        Dim sBurnDDZFile As String = ""

        ' CADFilesFolder_temp is set by unzip, so a non-empty value means an archive was opened
        ' and is written back after saving.
        If CADFilesFolder_temp <> "" Then
            If Not (piObject.doc Is Nothing) Then
                piObject.doc.Save()
                ' Two replacements turn "E01_top.pwi" into "E01_top.xml" and then
                ' "E01_top_session.xml", so the session export sits beside the PWI.
                Dim sF As String = Replace(piObject.doc.FullPathName, ".pwi", ".xml")
                sF = Replace(sF, ".xml", "_session.xml")
                ExportSessionAsXML(sF)
                If ElectrodeFlavour = "None" Or ElectrodeFlavour = "Offset" Then
                    piObject.BestFitResult(Replace(piObject.doc.FullPathName, ".pwi", ".mat"))
                End If

                piObject.doc.Close()
                piObject.doc = Nothing
                Me.Dispose(True)
                ' The document is saved and closed first. CreateZip then deletes the original
                ' .trode and zips the whole extraction folder back to the same path, so the
                ' archive now carries the new PWI and session files.
                CreateZip(sTrodeFile, CADFilesFolder_temp)


                Try
                    CleanTempFolder()
                Catch ex As Exception
                End Try
                ' Optionally copies the rebuilt archive into the output folder, overwriting any
                ' file already there.
                If frmElectrodeInspection.bCopyTrodeFileToOutputFolder = True Then
                    Dim sFromFolder As String = IO.Directory.GetParent(sTrodeFile).FullName
                    sTargetFile = Replace(sTrodeFile, sFromFolder, OutputFolder, 1, -1, CompareMethod.Binary)
                    IO.File.Copy(sTrodeFile, sTargetFile, True)
                End If
            End If

        Else
            Dim DGKFolderName As String
            Dim str1 As String

            str1 = OutputFolder & "\" & sTrodeFile
            DGKFolderName = IO.Directory.GetParent(sTrodeFile).FullName
            sBurnDDZFile = Replace(sTrodeFile, DGKFolderName, OutputFolder, 1, -1, CompareMethod.Binary)
            Dim sPartialName As String
            Dim str2 As String
            ' Removing the folder leaves "\name.ext". With "C:\cad\E01.dgk" and output "D:\out",
            ' the PWI becomes "D:\out\E01.pwi". "C:\cad\E01.ddz" is copied to "D:\out\E01.ddz"
            ' when it exists, and otherwise the CAD file is copied as "D:\out\E01.dgk".
            sPartialName = Replace(sTrodeFile, DGKFolderName, "", 1, -1, CompareMethod.Binary)
            str2 = IO.Path.GetExtension(sPartialName)

            sPWIFileName = sPWIFileName & Replace(sPartialName, str2, ".pwi", 1, -1, CompareMethod.Binary)
            sBurnDDZFile = Replace(sTrodeFile, str2, ".ddz", 1, -1, CompareMethod.Binary)
            ' Copy errors for the .ddz are ignored, and the PWI is still saved.
            If IO.File.Exists(sBurnDDZFile) Then
                sTargetFile = Replace(sBurnDDZFile, DGKFolderName, OutputFolder, 1, -1, CompareMethod.Binary)
                Try
                    IO.File.Copy(sBurnDDZFile, sTargetFile, True)
                Catch
                End Try
            Else
                IO.File.Copy(sTrodeFile, Replace(sTrodeFile, DGKFolderName, OutputFolder, 1, -1, CompareMethod.Binary), True)
            End If
            piObject.doc.SaveAs(sPWIFileName, True)

            Dim s1 As String = Replace(piObject.doc.FullPathName, ".pwi", ".xml")

            s1 = Replace(s1, ".xml", "_session.xml")
            ExportSessionAsXML(s1)

            If ElectrodeFlavour <> "GF" Then
                ' Non-GF runs keep a copy of the limits named after the PWI, for example
                ' "D:\out\E01_electrode_settings.xml".
                Dim s3 As String = Replace(sPWIFileName, ".pwi", "_electrode_settings.xml")
                File.Copy(sBFLimitsFile, s3, True)
            End If

        End If
        ' The document references are dropped and End terminates the process, so nothing runs
        ' after Finish.
        piObject.doc = CType(Nothing, SylaDor.IPIDocument)
        piObject = Nothing
        End
    End Sub
    Private Sub txtOptionFile_TextChanged(sender As System.Object, e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Val returns 0 for empty or non-numeric text, so clearing the box sets the safe Z to 0 until
    ''' a number is typed. "15.5" gives 15.5.
    ''' </summary>
    Private Sub txtSafeZ_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSafeZ.TextChanged
        dblPPathSafeZ = Val(frmElectrodeInspection.s_CorrectDecimalSeparator_write(txtSafeZ.Text))
    End Sub
    Private Sub txtProbeTool_TextChanged(sender As System.Object, e As System.EventArgs)
    End Sub
    Private Sub txtWPCS_TextChanged(sender As System.Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Runs unzip off the UI thread and stores its result in the argument object. unzip touches
    ''' only fields and files, not controls.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim args As ArgumentType = CType(e.Argument, ArgumentType)
        args.bres = unzip(sTrodeFile)

    End Sub
    ''' <summary>
    ''' Builds the list whether or not extraction succeeded. A folder that was never created
    ''' surfaces as the GetFiles exception message in BuildElectrodeListFromContentsFile.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        BuildElectrodeListFromContentsFile(sTrodeFile)
    End Sub

    Private Function zipup() As Boolean

        Using zip As ZipFile = New ZipFile(sTrodeFile)
            zip.AddDirectoryWillTraverseReparsePoints = True

            Dim thisPath As String = Me.PartFilesFolder.Replace(Path.GetDirectoryName(Path.GetDirectoryName(Me.PartFilesFolder)), "")

            thisPath = Path.GetDirectoryName(Me.PartFilesFolder)
            zip.UpdateItem(PartFilesFolder, thisPath)
            zip.AddItem(thisPath, sTrodeFile)

            zip.Save(PartFilesFolder)
            zip.Save(sTrodeFile)
            Return True
        End Using
    End Function

    Private Sub ReleaseComObject(ByRef objObject As Object)

        ' Try to release COM object
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(objObject)
        Catch
        Finally
            objObject = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Deletes any existing archive, ignoring errors, then zips the folder's contents at the
    ''' archive root, which reproduces the layout with contents.txt at the top. Entry names use enc
    ''' only when the zip default encoding cannot represent them. A missing folder leaves no
    ''' archive.
    ''' </summary>
    Sub CreateZip(ByVal pathToZipFile As String, _
            ByVal dirToZip As String)
        If System.IO.File.Exists(pathToZipFile) Then
            Try
                IO.File.Delete(pathToZipFile)

            Catch ex As Exception
            End Try
        End If
        If System.IO.Directory.Exists(dirToZip) Then
            Dim zip As ZipFile = New ZipFile
            zip.AlternateEncoding = Me.enc
            zip.AlternateEncodingUsage = ZipOption.AsNecessary
            zip.AddDirectory(dirToZip)
            zip.Name = pathToZipFile
            zip.Save()
            zip.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Recreates temp under the temp folder with its CNCElectrode folder, then deletes CNCElectrode recursively. The
    ''' current directory is moved to that temp folder first, because other methods set it inside the
    ''' extracted folders, and Windows will not delete a process's current directory. Every error is
    ''' swallowed.
    ''' </summary>
    Sub CleanTempFolder()
        Try
            sTempDrive = Path.GetTempPath()
            If Not Directory.Exists(sTempDrive & "temp\") Then Directory.CreateDirectory(sTempDrive & "temp\")
            Directory.SetCurrentDirectory(sTempDrive & "temp\")
            If Not Directory.Exists(sTempDrive & "temp\CNCElectrode\") Then Directory.CreateDirectory(sTempDrive & "temp\CNCElectrode\")
            If Directory.Exists(sTempDrive & "temp\CNCElectrode\") Then
                Try
                    Directory.SetCurrentDirectory(sTempDrive & "temp\")
                    Directory.Delete(sTempDrive & "temp\CNCElectrode\", True)
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Extracts the archive into &lt;temp folder&gt;\temp\CNCElectrode\&lt;archive file name&gt;, for example
    ''' D:\jobs\E01.trode goes to &lt;temp folder&gt;\temp\CNCElectrode\E01.trode. It returns True only when
    ''' contents.txt ends up at the top of that folder. Any exception gives False.
    ''' </summary>
    Private Function unzip(ByRef sFile As String) As Boolean

        unzip = False
        Try

            If Not IO.Directory.Exists(sTempDrive & "temp\") Then IO.Directory.CreateDirectory(sTempDrive & "temp\")
            If Not IO.Directory.Exists(sTempDrive & "temp\CNCElectrode\") Then IO.Directory.CreateDirectory(sTempDrive & "temp\CNCElectrode\")
            ' The folder path is set before anything can fail, so btnFinish_Click treats the run
            ' as an archive run even when extraction failed.
            CADFilesFolder_temp = sTempDrive & "temp\CNCElectrode\" & Path.GetFileName(sFile)

            Dim zip As ZipFile = New ZipFile

            Dim zipOptions As New ReadOptions()
            zipOptions.Encoding = Me.enc
            zip = ZipFile.Read(sFile, zipOptions)

            ' The trailing separator makes the prefix test match whole folder names. For example,
            ' a folder named "E01.trode2" next to "E01.trode" does not pass as inside it.
            Dim sBaseFolder As String = Path.GetFullPath(CADFilesFolder_temp).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            For Each oEntry As ZipEntry In zip
                Dim sTarget As String = Path.GetFullPath(Path.Combine(sBaseFolder, oEntry.FileName))
                ' Entries whose resolved target falls outside the base folder, such as a name
                ' starting with "..\", are skipped without any message.
                If sTarget.StartsWith(sBaseFolder, StringComparison.OrdinalIgnoreCase) Then
                    oEntry.Extract(CADFilesFolder_temp, ExtractExistingFileAction.OverwriteSilently)
                End If
            Next
            ' Success requires contents.txt at the top of the extraction folder, because the
            ' electrode list is read from there.
            If System.IO.File.Exists(CADFilesFolder_temp & "\contents.txt") Then
                unzip = True

            End If

        Catch ex As Exception

        End Try

    End Function

    Private Sub btnOptionFile_Click(sender As System.Object, e As System.EventArgs)
        OpenFileDialog1.Filter = "Option file (*.pmopt)|*.pmopt|All Files|*.*"
        OpenFileDialog1.Title = "Select Option file"
        OpenFileDialog1.InitialDirectory = ""
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        OMVOptionFile = OpenFileDialog1.FileName
        If System.IO.File.Exists(Me.OMVOptionFile) Then
            btnNext.Enabled = True

        End If

    End Sub
    ''' <summary>
    ''' Opens the help file for the current language, falling back to the English file when it is
    ''' missing.
    ''' </summary>
    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        If File.Exists(Me.App_path & "\lang\" & "OMVelectrode_" & sLang & ".chm") Then
            System.Windows.Forms.Help.ShowHelp(Me, Me.App_path & "\lang\" & "OMVelectrode_" & sLang & ".chm")
        Else
            System.Windows.Forms.Help.ShowHelp(Me, Me.App_path & "\lang\" & "OMVelectrode_English.chm")
        End If
    End Sub

    Private Sub frmMain_Move(sender As System.Object, e As System.EventArgs) Handles Me.Move
        resize_form()
    End Sub

    Private Sub frmMain_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        resize_form()
    End Sub

    ''' <summary>
    ''' Move and Resize both call this method, so the form always returns to 502 by 353 and cannot
    ''' be resized.
    ''' </summary>
    Sub resize_form()
        Me.Width = 502
        Me.Height = 353
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Seeds the dialog from the text box, then takes the chosen folder when it exists. Otherwise
    ''' the text box's last edit is undone.
    ''' </summary>
    Private Sub btnOutputFolder_Click_1(sender As System.Object, e As System.EventArgs) Handles btnOutputFolder.Click
        SetInitialFolder(txtOutputFolderPath, FolderBrowserDialog1)
        FolderBrowserDialog1.ShowDialog()
        If FolderBrowserDialog1.SelectedPath <> "" Then
            If Directory.Exists(FolderBrowserDialog1.SelectedPath) Then
                txtOutputFolderPath.Text = FolderBrowserDialog1.SelectedPath
                OutputFolder = txtOutputFolderPath.Text
            Else
                txtOutputFolderPath.Undo()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reads txtOutputFolderPath directly, which is the text box passed by its only caller. When
    ''' the text is not an existing folder, the box's last edit is undone.
    ''' </summary>
    Private Sub SetInitialFolder(ByVal oTextField As TextBox, ByVal oFolderBrowserDialog As FolderBrowserDialog)

        If System.IO.Directory.Exists(oTextField.Text) Then

            Dim oDirectoryInfo As New System.IO.DirectoryInfo(txtOutputFolderPath.Text)
            oFolderBrowserDialog.SelectedPath = oDirectoryInfo.FullName
        Else
            oTextField.Undo()
        End If

    End Sub

    ''' <summary>
    ''' Lists FRAME when the second type is chosen, and FORM unless the document already has one.
    ''' Selecting a listed item on page 2 creates that group. An empty list hides itself and enables
    ''' Next.
    ''' </summary>
    Private Sub CreateListOfInterractiveInspGroups()
        CheckedListBox1.Items.Clear()
        CheckedListBox1.Visible = True
        btnNext.Enabled = False
        btnBack.Enabled = False
        If rbElType2.Checked = True Then

            CheckedListBox1.Items.Add("FRAME")

        End If
        If Not (bFORMExistsAlready) Then
            CheckedListBox1.Items.Add("FORM")

        End If
        If CheckedListBox1.Items.Count = 0 Then
            CheckedListBox1.Visible = False
            btnNext.Enabled = True
            Me.Refresh()
        End If
        CheckedListBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Switching radio buttons raises this handler and rbElType2's, so the list is rebuilt twice
    ''' with the same result.
    ''' </summary>
    Private Sub rbElType1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbElType1.CheckedChanged
        CreateListOfInterractiveInspGroups()
    End Sub

    Private Sub rbElType2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbElType2.CheckedChanged
        CreateListOfInterractiveInspGroups()
    End Sub


    Private Sub AddAutomationServerChecksToXML(Options As Long)
        Select Case Options
            Case 3
                Exit Sub
            Case 2
                Exit Sub
            Case 1
                Exit Sub
            Case 0
                Exit Sub
        End Select

    End Sub


    ''' <summary>
    ''' Sets or clears only the alignment bit and keeps the other bit. For example, 1 becomes 3 when
    ''' ticked, and 3 becomes 1 when unticked.
    ''' </summary>
    Private Sub chkAlignment_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAlignment.CheckedChanged


        If chkAlignment.Checked = True Then
            binAutomationServerChecks = binAutomationServerChecks Or AutomationServerChecks.AlgmnYes
        Else
            binAutomationServerChecks = binAutomationServerChecks And (Not AutomationServerChecks.AlgmnYes)
        End If

        AddAutomationServerChecksToXML(CByte(binAutomationServerChecks))

    End Sub

    ''' <summary>
    ''' Sets or clears only the best-fit bit and keeps the other bit.
    ''' </summary>
    Private Sub chkBF_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkBF.CheckedChanged

        If chkBF.Checked = True Then
            binAutomationServerChecks = binAutomationServerChecks Or AutomationServerChecks.BFYes
        Else
            binAutomationServerChecks = binAutomationServerChecks And (Not AutomationServerChecks.BFYes)
        End If

        AddAutomationServerChecksToXML(CByte(binAutomationServerChecks))

    End Sub

    Private Sub picTure_Click(sender As System.Object, e As System.EventArgs) Handles picTure.Click
    End Sub

    ''' <summary>
    ''' The meaning of a selection depends on the page: the file or electrode choice on page 1, the
    ''' point set or a new inspection group on page 2, and group creation on page 3.
    ''' </summary>
    Private Sub CheckedListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        CheckedListBox1.Refresh()
        Select Case intActiveWizardPage

            Case 0, 1 : '! trode or cad dgk
                btnBack.Enabled = True
                btnLoadCAD.Visible = False
                btnNext.Enabled = True
                Dim sPWIFileTemp As String
                sPWIFileTemp = ""
                Dim str As String = ""


                lblPWIFile.Text = ""
                lblPWIFile.Visible = True
                Me.Refresh()
                ' Clearing the list (page 1 again) raises this with nothing selected.
                If sender.SelectedItem Is Nothing Then Exit Sub
                str = sender.SelectedItem.ToString

                ' Shows the PWI names already found for the selected electrode, one per line.
                If dictPWIFiles.ContainsKey(str) Then


                    dictPWIFiles.TryGetValue(str, sPWIFileTemp)
                    lblPWIFile.Text = sPWIFileTemp


                End If
                Me.Refresh()

            ' With an archive, selecting a row only picks its point file, and an unknown name
            ' leaves sPTSFile unchanged. Without one, selecting creates the group and then removes
            ' the row.
            Case 2 : 'CPT, dgk, pwi or trode, point of cutting
                If InStr(sTrodeFile, ".trode") <> 0 Then


                    btnBack.Enabled = True
                    btnLoadCAD.Visible = False
                    btnNext.Enabled = True

                    Try
                        sPTSFile = dictPTSFiles(sender.selecteditem.ToString)
                    Catch ex As Exception
                    End Try

                Else
                    ' Plain CAD path: each selected group name is created interactively and then
                    ' removed from the list.
                    piObject.doc.FeatureTab.Enabled = True
                    Dim s As String
                    ' Removing a row raises this event again with nothing selected. The throw
                    ' lands here and exits, enabling Next when the list is empty.
                    Try
                        s = Trim(CheckedListBox1.SelectedItem.ToString)
                    Catch
                        If CheckedListBox1.Items.Count = 0 Then btnNext.Enabled = True
                        Exit Sub

                    End Try


                    If dictPTSFiles.Count <> 0 Then


                        Try

                            sPTSFile = dictPTSFiles(sender.selecteditem.ToString)
                        Catch ex As Exception
                            Exit Sub
                        End Try


                    End If
                    ' Creates the group and applies its strategy with the current safe Z from
                    ' txtSafeZ.
                    piObject.CreateInspGroupInteractively(CheckedListBox1.SelectedItem.ToString())
                    piObject.UpdateInspGroupStrategy(CheckedListBox1.SelectedItem.ToString, dblPPathSafeZ)

                    ' Removing the row stops the same group from being created twice. Next is
                    ' enabled only once every row has been used.
                    sLastSelected = CheckedListBox1.SelectedItem.ToString
                    CheckedListBox1.Items.Remove(sLastSelected)
                    CheckedListBox1.Refresh()
                    btnNext.Enabled = False
                    If CheckedListBox1.Items.Count = 0 Then btnNext.Enabled = True
                End If

                DisplayPage3Controls(False)
            ' On page 3, selecting a row creates its group and strategy without removing the row.
            Case 3 :
                btnNext.Enabled = True
                piObject.CreateInspGroupInteractively(CheckedListBox1.SelectedItem.ToString())
                piObject.UpdateInspGroupStrategy(CheckedListBox1.SelectedItem.ToString, dblPPathSafeZ)
            Case 4
                CheckedListBox1.Visible = False
                grpTypeToMeasure.Visible = False
                rbElType1.Visible = False
                rbElType2.Visible = False
                Me.Refresh()
                btnNext.Enabled = True
            Case 5
                btnNext.Enabled = False
            Case Else

        End Select
        Cursor = Cursors.Default : Me.Refresh()
    End Sub

End Class
