' Declares the tube-measurement window, which drives a SylaDor application and document and keeps
' the SylaDor features it builds: cylinders, tori, planes, intersection points and their
' laser-scanned counterparts. It also keeps running values such as bend radius and tube radius.
' Texts come from an INI language manager: Loadlanguage walks the whole control tree, setting list
' headers and message and item-name strings on the form and replacing child texts.
' ExportLangToIniFile walks the same tree to fill empty "FR" keys with the current texts. Both
' read through oLang, so it must be assigned before either runs. Settings live in an XML document
' beside the executable.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.IO
Imports System.Globalization
Imports System.Runtime
Imports TordaRia
Imports PWIMATHBOXLib
Imports PWI_Math3d

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmTubing
    Inherits System.Windows.Forms.Form

    Private Const iMinimumSylaDorVersion As Integer = 2021
    ''' <summary>
    ''' Starts False and is exposed only through the read-only _IsDemo, so only code inside this
    ''' class can change it.
    ''' </summary>
    Private __IsDemo As Boolean = False

    Public ReadOnly Property _IsDemo() As Boolean
        Get
            Return __IsDemo
        End Get
    End Property

    Public opointAbout As New System.Drawing.Point

    Dim DspAppStatus As ApplicationTools.enumAppStatus = CType(3, ApplicationTools.enumAppStatus)

    Dim oLang As IniFilesManagement
    ''' <summary>
    ''' The file name is the executable's name with a ".cfg" extension, in the startup folder; for
    ''' example, "Tubing.exe" gives "Tubing.cfg".
    ''' </summary>
    Dim oConfig As New clsXmlDOM(System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, System.IO.Path.GetFileNameWithoutExtension(System.Windows.Forms.Application.ExecutablePath) + ".cfg"))

    Public App_path As String = System.Windows.Forms.Application.StartupPath

    Dim Lang_Msg_Error1, Lang_Msg_Error2,
    Lang_Msg_CheckInputData, Lang_Msg_LicenceErrorMsg,
    Lang_Msg_LicenceError, Lang_Msg_InputDataError,
    Lang_PWI_CreateNewProject, Lang_PWI_BestFit, Lang_PWI_End, Lang_PWI_GroupProbing, Lang_PWI_BestFitName, Lang_PWI_BestFitNameToFill,
    Lang_PWI_GroupResult, Lang_PWI_PlaneStart, Lang_PWI_PlaneEnd, Lang_PWI_CreatePlaneStart, Lang_PWI_CreatePlaneEnd, Lang_PWI_CreatePoint,
    Lang_PWI_CreatePosition, Lang_PWI_PointN, Lang_PWI_PositionN, Lang_PWI_CreateCylindreNN, Lang_PWI_CylindreNN As String

    Dim DOC As SylaDor.Document
    Dim iNumberOfDigits As Integer = 2

    Private WithEvents PWIApp As SylaDor.Application

    Dim GROUP As SylaDor.GeometricGroup
    Dim CylItm As SylaDor.Feat_Cylinder
    Dim CylItm1 As SylaDor.Feat_Cylinder
    Dim PtItm As SylaDor.Point_Inter2Lines3D
    Dim PtItmLine As SylaDor.Point_InterPlaneLine
    Dim PlaItmProbed As SylaDor.Plane_Probed

    Dim oTorus As SylaDor.Feat_Torus

    Dim dBendRad As Double = 0.0

    Dim dTubeRadius As Double = 0.0
    Dim dRadCyl As Double = 0.0
    Dim dictPairOfItems As New System.Collections.Generic.Dictionary(Of String, String)
    Dim sPointsNames As New System.Collections.ArrayList
    Dim sCylinderNames As New System.Collections.ArrayList
    Public blnScanned As Boolean = False
    Dim PlaItmScanned As SylaDor.Feat_LaserScannedPatch
    Private CylItmScanned As SylaDor.LaserScannedCylinder
    Dim oTorusScanned As SylaDor.Feat_LaserScannedTorus

    Dim oMeasure As SylaDor.measure

    Dim oSeqItem As SylaDor.SequenceItem
    Dim oYBC As SylaDor.GeometricGroup
    Dim oAuxiliaryGroup As SylaDor.GeometricGroup
    Dim iNumberOfLines As Integer
    Dim dCombinedRad As Double = 0.0 'Combined radii between 2+ cylinders
    Dim iNumberOfCylinders As Integer = 0 'Number of radii of the same value

    Dim ValDiam As Double = 0.0
    Dim iNumberOfIntersectionPoints As Integer = 0

    Dim CylItm_Scanned As SylaDor.LaserScannedCylinder
    ''' <summary>
    ''' Captured once, when the form is constructed, from the current culture, so a later culture
    ''' change is not reflected here.
    ''' </summary>
    Dim sDecimalSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Dim iGroup As Integer = 0
    Dim ListFeaturePoint As New List(Of SylaDor.Feature)
    Dim iHowManyTimes As Integer = 0
    Dim oMB As New PWIMATHBOXLib.MathToolbox
    Private WithEvents oContextMenuStrip As New System.Windows.Forms.ContextMenuStrip

    Dim oHelpButton As Control = Nothing

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Builds only the designer controls; oLang is not assigned here, so the language routines
    ''' cannot run until it has been set.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Recursive and depth-first: every descendant of oControl is visited, not just its direct
    ''' children.
    ''' </summary>
    Private Sub ExportLangToIniFile(ByVal oControl As Control)

        For Each oCrtl As Control In oControl.Controls
            Try
                ' Writes a control's current Text only when its "FR" key is missing or blank after
                ' trimming, so existing translations are never overwritten.
                If oLang.ReadINI("FR", oCrtl.Name).Trim = "" Then oLang.WriteINI("FR", oCrtl.Name, oCrtl.Text)

            Catch ex As Exception

            Finally
                ' Placed in Finally so that an exception from reading or writing one control,
                ' which the empty Catch ignores, still lets the walk continue into that control's
                ' children.
                ExportLangToIniFile(oCrtl)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Recursive: the first call should pass the form itself, because header and message strings
    ''' are loaded only at that level, while every level updates child texts.
    ''' </summary>
    Private Sub Loadlanguage(ByVal aControl As System.Windows.Forms.Control)
        Dim oStringIniSection As String = "Tubing"

        If aControl Is Me Then
            ' Only columns 0 and 4 to 7 get translated headers, so ListISO must have at least
            ' eight columns; columns 1 to 3 keep their designer text.
            ListISO.Columns(0).Text = oLang.ReadINI(oStringIniSection, "Points") 'Correction 30/11/2021
            ListISO.Columns(4).Text = oLang.ReadINI(oStringIniSection, "Length")
            ListISO.Columns(5).Text = oLang.ReadINI(oStringIniSection, "Twist")
            ListISO.Columns(6).Text = oLang.ReadINI(oStringIniSection, "Angle")
            ListISO.Columns(7).Text = oLang.ReadINI(oStringIniSection, "TubeRadius")
            ' These strings are read here so that later messages and SylaDor item names use
            ' the loaded language. They stay Nothing until Loadlanguage has run on the form.
            Lang_Msg_Error1 = oLang.ReadINI(oStringIniSection, "Msg_Error1")
            Lang_Msg_Error2 = oLang.ReadINI(oStringIniSection, "Msg_Error2")
            Lang_Msg_CheckInputData = oLang.ReadINI(oStringIniSection, "Msg_CheckInputData")
            Lang_Msg_LicenceErrorMsg = oLang.ReadINI(oStringIniSection, "Msg_LicenceErrorMsg")
            Lang_Msg_LicenceError = oLang.ReadINI(oStringIniSection, "Msg_LicenceError ")
            Lang_Msg_InputDataError = oLang.ReadINI(oStringIniSection, "Msg_InputdataError")

            Lang_PWI_CreateNewProject = oLang.ReadINI(oStringIniSection, "PWI_CreateNewProject")
            Lang_PWI_BestFit = oLang.ReadINI(oStringIniSection, "PWI_BestFit")
            Lang_PWI_End = oLang.ReadINI(oStringIniSection, "PWI_End")
            Lang_PWI_GroupProbing = oLang.ReadINI(oStringIniSection, "PWI_GroupProbing ")
            Lang_PWI_BestFitName = oLang.ReadINI(oStringIniSection, "PWI_BestFitName")
            Lang_PWI_BestFitNameToFill = oLang.ReadINI(oStringIniSection, "PWI_BestFitNameToFill")
            Lang_PWI_GroupResult = oLang.ReadINI(oStringIniSection, "PWI_GroupResult")

            Lang_PWI_PlaneStart = oLang.ReadINI(oStringIniSection, "PWI_PlaneStart")
            Lang_PWI_PlaneEnd = oLang.ReadINI(oStringIniSection, "PWI_PlaneEnd ")
            Lang_PWI_CreatePlaneStart = oLang.ReadINI(oStringIniSection, "PWI_CreatePlaneStart")
            Lang_PWI_CreatePlaneEnd = oLang.ReadINI(oStringIniSection, "PWI_CreatePlaneEnd")
            Lang_PWI_CreatePoint = oLang.ReadINI(oStringIniSection, "PWI_CreatePoint")
            Lang_PWI_CreatePosition = oLang.ReadINI(oStringIniSection, "PWI_CreatePosition")
            Lang_PWI_PointN = oLang.ReadINI(oStringIniSection, "PWI_PointN")
            Lang_PWI_PositionN = oLang.ReadINI(oStringIniSection, "PWI_PositionN")

            Lang_PWI_CreateCylindreNN = oLang.ReadINI(oStringIniSection, "PWI_CreateCylindreNN")
            Lang_PWI_CylindreNN = oLang.ReadINI(oStringIniSection, "PWI_CylindreNN")

        End If

        For Each oChildControl As Control In aControl.Controls
            Dim clang As String = oLang.ReadINI(oStringIniSection, oChildControl.Name)
            ' An empty INI value leaves the designer text in place, so a missing key never blanks
            ' a control.
            If clang <> "" Then
                oChildControl.Text = clang
            End If
            ' The recursion runs whether or not this child had a translation, so nested controls
            ' inside untranslated containers are still reached.
            Loadlanguage(oChildControl)
        Next

    End Sub

End Class
