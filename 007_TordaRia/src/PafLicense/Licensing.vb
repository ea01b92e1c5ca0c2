' Runs an external licensing executable, found through the registry, and turns its console output
' into LicenseStatus objects. CheckPAF locates the executable, runs it through RunCheckPAF, finds
' sections by their heading lines, and hands each license line to GetLicenseStatus. It bundles
' everything in a PAFData. CheckLicenseStatus and GetDongleId both call CheckPAF, so every call
' runs the executable again and nothing is kept between calls. A second run with "/noflex" happens
' only when the first run yields no licenses.
Imports Microsoft.Win32
Imports System.IO
Imports TordaRia.PafLicense.LicenseStatus

Namespace PafLicense
''' <summary>
''' Read-only snapshot of one CheckPAF run; the properties hand back the same list objects given to
''' the constructor.
''' </summary>
Public Class PAFData
    Private objCheckPAFVersion As Version
    Private strProcessorType As String
    ''' <summary>
    ''' Filled only by the "/noflex" run in CheckPAF, otherwise an empty string.
    ''' </summary>
    Private strDongleId As String
    Private lstLicenseFiles As List(Of String)
    Private lstLicenses As List(Of LicenseStatus)
    Public Sub New(ByVal objCheckPAFVersion As Version, ByVal strProcessorType As String, ByVal strDongleId As String, ByVal lstLicenseFiles As List(Of String), ByVal lstLicenses As List(Of LicenseStatus))
        Me.objCheckPAFVersion = objCheckPAFVersion
        Me.strProcessorType = strProcessorType
        Me.strDongleId = strDongleId
        Me.lstLicenseFiles = lstLicenseFiles
        Me.lstLicenses = lstLicenses
    End Sub
    Public ReadOnly Property CheckPAFVersion As Version
        Get
            Return objCheckPAFVersion
        End Get
    End Property
    Public ReadOnly Property ProcessorType As String
        Get
            Return strProcessorType
        End Get
    End Property
    Public ReadOnly Property DongleId As String
        Get
            Return strDongleId
        End Get
    End Property
    Public ReadOnly Property LicenseFiles As List(Of String)
        Get
            Return lstLicenseFiles
        End Get
    End Property
    Public ReadOnly Property Licenses As List(Of LicenseStatus)
        Get
            Return lstLicenses
        End Get
    End Property
End Class
''' <summary>
''' Holds only shared members, and MustInherit keeps it from being created with New.
''' </summary>
Public MustInherit Class Licensing
    ''' <summary>
    ''' Returns exactly one entry per requested string, in request order. The entry is either the
    ''' matching installed license's own status, an Invalid entry for an expired middle part, or an
    ''' Invalid "License not found" entry. Each requested string must contain a "-", or the
    ''' Substring calls below throw.
    ''' </summary>
    Public Shared Function CheckLicenseStatus(ByVal ParamArray strStrings As String()) As List(Of LicenseStatus)
        Dim objPafData As PAFData = CheckPAF()
        Dim lstStats As New List(Of LicenseStatus)
        For Each str As String In strStrings
            Dim blnFound As Boolean = False
            For Each objLicense As LicenseStatus In objPafData.Licenses
                Dim strPrefixClearword As String = objLicense.LicenseString.Substring(0, objLicense.LicenseString.IndexOf("-"))
                Dim strSourcePrefixClearword As String = str.Substring(0, str.IndexOf("-"))
                Dim strPrefixVerification As String = objLicense.LicenseString.Substring(objLicense.LicenseString.LastIndexOf("-") + 1)
                Dim strSourcePrefixVerification As String = str.Substring(str.LastIndexOf("-") + 1)
                ' A match needs the same text before the first "-" and after the last "-".
                ' Installed licenses only come from lines whose first word matched "*-*", so
                ' IndexOf always finds a "-" on that side.
                If objLicense.LicenseString.Substring(0, objLicense.LicenseString.IndexOf("-")) = str.Substring(0, str.IndexOf("-")) AndAlso _
                objLicense.LicenseString.Substring(objLicense.LicenseString.LastIndexOf("-") + 1) = str.Substring(str.LastIndexOf("-") + 1) Then

                    'found a license with the same prefix clearword and suffix verification
                    'check if this license had already been added
                    Dim blnAlreadyInList As Boolean = False
                    ' Matching licenses share one short form, so at most one is taken. A later
                    ' requested string with the same short form finds it already listed and ends
                    ' with "License not found".
                    For Each objExistingStat As LicenseStatus In lstStats
                        If objExistingStat.ShortLicenseString = objLicense.ShortLicenseString Then
                            blnAlreadyInList = True
                            Exit For
                        End If
                    Next
                    If Not blnAlreadyInList Then
                        ' An installed license with "--" has an empty middle part and is accepted
                        ' without any maintenance check.
                        If objLicense.LicenseString.Contains("--") Then
                            'key license.. add it anyway if it can be found
                            lstStats.Add(objLicense)
                            blnFound = True
                        Else
                            'first check whether the string we are looking for is a key license
                            If str.Contains("--") OrElse str.IndexOf("-") = str.LastIndexOf("-") Then
                                'found it... it is for a key license
                                lstStats.Add(objLicense)
                                blnFound = True
                            Else
                                'check if the maintenance date has expired or not
                                Dim strSourceMaintenanceDate As String = str.Substring(str.IndexOf("-") + 1, str.LastIndexOf("-") - str.IndexOf("-") - 1)
                                Dim strLicenseMaintenanceDate As String = objLicense.LicenseString.Substring(objLicense.LicenseString.IndexOf("-") + 1, objLicense.LicenseString.LastIndexOf("-") - objLicense.LicenseString.IndexOf("-") - 1)
                                If Not strLicenseMaintenanceDate.Contains(".") Then
                                    strLicenseMaintenanceDate = strLicenseMaintenanceDate & ".12"
                                End If
                                Dim aryTemp1 As String() = strSourceMaintenanceDate.Split("."c)
                                Dim aryTemp2 As String() = strLicenseMaintenanceDate.Split("."c)
                                Dim blnValid As Boolean = True
                                ' These are String comparisons, character by character. Requested
                                ' "4.06" against installed "4" (now "4.12") gives "4" = "4" and
                                ' "06" < "12", so it is valid. When the first parts are equal, the
                                ' requested middle part needs a ".", or index 1 is out of range.
                                If aryTemp1(0) > aryTemp2(0) Then
                                    blnValid = False
                                ElseIf aryTemp1(0) = aryTemp2(0) Then
                                    If aryTemp1(1) > aryTemp2(1) Then
                                        blnValid = False
                                    End If
                                End If
                                If blnValid Then
                                    lstStats.Add(objLicense)
                                    blnFound = True
                                Else
                                    ' This entry carries the requested string rather than the
                                    ' installed one, with -1 days.
                                    lstStats.Add(New TordaRia.PafLicense.LicenseStatus(str, E_Status.Invalid, -1, "Maintenance date has passed"))
                                    blnFound = True
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            If Not blnFound Then
                ' A day count of -1 marks that no count is known.
                lstStats.Add(New TordaRia.PafLicense.LicenseStatus(str, E_Status.Invalid, -1, "License not found"))
            End If
        Next
        Return lstStats
    End Function
    ''' <summary>
    ''' Runs the whole CheckPAF sequence just to read the id, which stays "" unless the first run
    ''' found no licenses.
    ''' </summary>
    Public Shared Function GetDongleId() As String
        Dim objPafData As PAFData = CheckPAF()
        Return objPafData.DongleId
    End Function
    ''' <summary>
    ''' Reads the current version from the registry and rejects major versions below 4. It then
    ''' finds that version's executable path, runs it with "/checkpaf" and parses the output. Only
    ''' when that yields no licenses does it run again with "/noflex", parsing into the same lists.
    ''' Each registry or file step that fails throws a plain Exception with a message.
    ''' </summary>
    Private Shared Function CheckPAF() As PAFData
        Dim strProcessorType As String
        Dim strDongleId As String
        Dim lstLicenseFiles As List(Of String)
        Dim lstLicenses As List(Of LicenseStatus)
        ' The Wow6432Node path is where 32-bit installs are registered on 64-bit Windows.
        Dim key As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Veltelio\Exec\PAFWizard")
        If key Is Nothing Then
            key = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Wow6432Node\Veltelio\Exec\PAFWizard")
            If key Is Nothing Then
                Throw New Exception("Failed to determine current version of PAFWizard.")
            End If
        End If
        ' CurrentVersion needs at least three "."-separated numeric parts, or CInt or the index
        ' throws; "4.0.0101" becomes Version 4.0.101. The unparsed string, not the Version, names
        ' the version subkey below.
        Dim strCurrentVersion As String = CStr(key.GetValue("CurrentVersion"))
        Dim aryTemp As String() = strCurrentVersion.Split("."c)
        Dim versionCurrentVersion As Version = New Version(CInt(aryTemp(0)), CInt(aryTemp(1)), CInt(aryTemp(2)))
        If versionCurrentVersion.Major < 4 Then
            Throw New Exception("Invalid version of PAFWizard.  PAFWizard 4.0.0101 or greater is required")
        Else
            key = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Veltelio\PAFWizard\" & strCurrentVersion)
            If key Is Nothing Then
                key = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Wow6432Node\Veltelio\PAFWizard\" & strCurrentVersion)
                If key Is Nothing Then
                    Throw New Exception("Failed to determine executable path for version " & versionCurrentVersion.ToString & " of PAFWizard.")
                End If
            End If
            Dim strExecutablePath As String = CStr(key.GetValue("ExecutablePath"))
            If Not File.Exists(strExecutablePath) Then
                Throw New Exception("PAFWizard does not exist.  Unable to execute PAFWizard " & strCurrentVersion & " at " & strExecutablePath)
            End If

            strProcessorType = ""
            strDongleId = ""
            lstLicenseFiles = New List(Of String)
            lstLicenses = New List(Of LicenseStatus)
            Dim blnProcessorLineFound As Boolean = False

            Dim strOutput As String = RunCheckPAF(strExecutablePath, False)
            ' Lines are split on CR LF only; output with bare LF line ends would stay one line,
            ' and no heading would match.
            Dim ary As String() = Split(strOutput, vbCrLf)
            For Each strLine As String In ary
                strLine = strLine.Trim
                ' Headings are matched case-insensitively through ToUpper. The value starts two
                ' characters after "=", which assumes "= " precedes it.
                If strLine.ToUpper.StartsWith("PROCESSOR TYPE") Then
                    strProcessorType = strLine.Substring(strLine.IndexOf("=") + 2)
                    Exit For
                End If
            Next

            Dim blnLicenseFilesLineFound As Boolean = False
            ' After the file-list heading, blnProcessorLineFound acts as a skip flag. The first
            ' line under the heading is dropped, then lines are collected until a blank line.
            For Each strLine As String In ary
                strLine = strLine.Trim
                If Not blnLicenseFilesLineFound Then
                    If strLine.ToUpper.StartsWith("THE FOLLOWING FLEX LICENCE FILES HAVE BEEN FOUND:") Then
                        blnLicenseFilesLineFound = True
                        blnProcessorLineFound = True
                    End If
                Else
                    If blnProcessorLineFound Then
                        blnProcessorLineFound = False
                    Else
                        If strLine.Trim = "" Then
                            Exit For
                        Else
                            lstLicenseFiles.Add(strLine.Trim)
                        End If
                    End If
                End If
            Next

            Dim blnLicensesFound As Boolean = False
            ' Each line after this heading is expected as "name result". Only lines whose first
            ' word contains "-" become licenses, and a blank line ends the section.
            For Each strline As String In ary
                strline = strline.Trim
                If Not blnLicensesFound Then
                    If strline.ToUpper.StartsWith("CHECKING ALL OPTIONS IN THE LICENCE FILE:") Then
                        blnLicensesFound = True
                    End If
                Else
                    If strline.Trim = "" Then
                        Exit For
                    Else
                        If strline.IndexOf(" ") <> -1 Then
                            Dim strNewLicense As String = strline.Substring(0, strline.IndexOf(" "))
                            If strNewLicense Like "*-*" Then
                                lstLicenses.Add(GetLicenseStatus(strline.Trim))
                            End If
                        End If
                    End If
                End If
            Next

            ' The fallback run appends to the same lists, so lstLicenseFiles can hold files from
            ' both runs.
            If lstLicenses.Count = 0 Then
                strOutput = RunCheckPAF(strExecutablePath, True)
                ary = Split(strOutput, vbCrLf)
                For Each strLine As String In ary
                    strLine = strLine.Trim
                    If strLine.ToUpper.StartsWith("PROCESSOR ID") Then
                        strDongleId = strLine.Substring(strLine.IndexOf("=") + 2)
                        Exit For
                    End If
                Next

                blnLicenseFilesLineFound = False
                ' Here the flag is set again after every added line, so unlike the first pass no
                ' line under the heading is skipped; collection stops at the first blank line.
                For Each strLine As String In ary
                    strLine = strLine.Trim
                    If Not blnLicenseFilesLineFound Then
                        If strLine.ToUpper.StartsWith("THE FOLLOWING PAF LICENCE FILES HAVE BEEN FOUND:") Then
                            blnLicenseFilesLineFound = True
                            blnProcessorLineFound = True
                        End If
                    Else
                        If blnProcessorLineFound Then
                            blnProcessorLineFound = False
                            If strLine.Trim = "" Then
                                Exit For
                            Else
                                lstLicenseFiles.Add(strLine.Trim)
                                blnProcessorLineFound = True
                            End If
                        End If

                    End If
                Next

                blnLicensesFound = False
                For Each strline As String In ary
                    strline = strline.Trim
                    If Not blnLicensesFound Then
                        If strline.ToUpper.StartsWith("CHECKING ALL OPTIONS IN THE LICENCE FILE:") Then
                            blnLicensesFound = True
                        End If
                    Else
                        If strline.Trim = "" Then
                            Exit For
                        Else
                            If strline.IndexOf(" ") <> -1 Then
                                Dim strNewLicense As String = strline.Substring(0, strline.IndexOf(" "))
                                If strNewLicense Like "*-*" Then
                                    lstLicenses.Add(GetLicenseStatus(strline.Trim))
                                End If
                            End If
                        End If
                    End If
                Next

            End If
            ' PAFData stores the Version parsed from the registry, not the raw string.
            Return New PAFData(versionCurrentVersion, strProcessorType, strDongleId, lstLicenseFiles, lstLicenses)
        End If
    End Function
    ''' <summary>
    ''' Starts the executable without a window and captures its standard output. ReadToEnd returns
    ''' once the process closes that stream, and Close only frees the Process object; it does not
    ''' end the program.
    ''' </summary>
    Private Shared Function RunCheckPAF(ByVal strExecutable As String, ByVal blnNoFlex As Boolean) As String
        Dim ps As New ProcessStartInfo(strExecutable)
        With ps
            .UseShellExecute = False
            .CreateNoWindow = True
            .RedirectStandardOutput = True
            If blnNoFlex Then
                .Arguments = "/checkpaf /noflex"
            Else
                .Arguments = "/checkpaf"
            End If
        End With
        Dim p As Process = New Process()
        p.StartInfo = ps
        p.Start()

        Dim sOut As StreamReader = p.StandardOutput
        Dim strOutput As String = sOut.ReadToEnd()
        sOut.Close()
        p.Close()
        Return strOutput
    End Function
    ''' <summary>
    ''' Splits a license line at its first space into the name and the result text; the whole result
    ''' text becomes the message.
    ''' </summary>
    Private Shared Function GetLicenseStatus(ByVal strText As String) As LicenseStatus
        Dim strName As String = strText.Substring(0, strText.IndexOf(" "))
        Dim strText2 As String = strText.Substring(strText.IndexOf(" ")).Trim
        Dim intDate As Integer = -1
        Dim enmStatus As E_Status
        ' This test must come before the plain "OK" test, because this text also starts with "OK";
        ' 999 stands for a permanent license.
        If strText2.ToUpper.StartsWith("OK ON THIS MACHINE - PERMANENTLY AUTHORISED") Then
            intDate = 999
            enmStatus = E_Status.Valid
        ElseIf strText2.ToUpper.StartsWith("OK") Then
            ' The day count is the text from index 7 up to the next space, so a space must follow
            ' it. More than 7 is Valid and 7 or fewer is Ending: 8 gives Valid, 7 gives Ending.
            ' Non-numeric text makes CInt throw.
            intDate = CInt(strText2.Substring(7, strText2.IndexOf(" ", 7) - 7).Trim)
            If intDate > 7 Then
                enmStatus = E_Status.Valid
            Else
                enmStatus = E_Status.Ending
            End If
        Else
            ' Any other result text is Invalid, and the day count stays -1.
            enmStatus = E_Status.Invalid
        End If
        Return New LicenseStatus(strName, enmStatus, intDate, strText2)
    End Function
End Class
End Namespace
