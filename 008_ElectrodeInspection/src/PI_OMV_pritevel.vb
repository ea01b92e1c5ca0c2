' Drives a SylaDor application over COM to build an inspection document for an electrode or part.
' The constructor connects to or starts SylaDor, checks the product type and loads localized
' messages. A load step (LoadCAD_DGK or AutoExchange) creates the document and sets doc and
' oCADfile. Alignment, point, best-fit and delta-transformation methods then add items to
' doc.SequenceItems, which they also look up by name and position, so the order in which they run
' matters. Branches are chosen by flags on frmElectrodeInspection and frmMain_PWIOnly: the flavour
' strings "GF" and "Offset", the electrode flag and conventional output. The finished document is
' checked for collisions, and results are exported to XML or imported from result files.
Imports SylaDor
Imports pwiCOMGeometry
Imports System.Xml.Linq
Imports System.Runtime.InteropServices
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.AccessViolationException
Imports Ionic.Zip
Imports Microsoft.VisualBasic.FileIO
''' <summary>
''' Holds the live pi and doc references plus per-job state (CAD file, burn direction, safe Z, spark
''' gap, file paths), which the public methods read and update in sequence.
''' </summary>
Public Class PI_OMV_pritevel
    ''' <summary>
    ''' The constructor compares this against pi.YearNumber, and only when it has just created a new
    ''' SylaDor instance itself; lower years end the process.
    ''' </summary>
    Private Const iMinimumSylaDorVersion As Integer = 2021
    Private piVersion As String
    ''' <summary>
    ''' Safe Z offset added above the CAD's highest point when PopulateProbePath builds exit moves;
    ''' defaults to 12 in the document's units.
    ''' </summary>
    Private dSafeZ As Double = 12
    ''' <summary>
    ''' Copies dSafeZ's default at construction; PopulateProbePath recomputes it as dSafeZ plus the
    ''' first CAD file's bounding-box maximum Z.
    ''' </summary>
    Private dblSafePlane As Double = dSafeZ
    Private ProbeToolName As String = "1"
    ''' <summary>
    ''' Burn direction shared by BurnDirectionAndDepth, CreateNominalVectorItem and CreateBestFit;
    ''' CreateBestFit replaces Nothing with (0,0,1) on its non-GF path.
    ''' </summary>
    Private vBurnDirection As PWIMATHBOXLib.UnitVector3D
    ''' <summary>
    ''' Read by ActiveteCadShift, which applies the inverse of this transform to the CAD datum.
    ''' </summary>
    Private tPositionRelativeToPart As PWIMATHBOXLib.Transform
    ''' <summary>
    ''' Set by AutoExchange from the user's spark-gap entry, falling back to 0 when the text does
    ''' not convert.
    ''' </summary>
    Private dSparkGap As Double = 0
    Private ControlNCProgramsFolder As String = "C:\temp"
    Private OMVOptionFile As String = ""
    Private sCutFile As String = ""
    Private sTApe As String = ""
    Private sThisPartFolder As String = ""
    Private WPCS As String = ""
    Private sHTMLReport As String = ""
    ''' <summary>
    ''' Cache for CurrentActiveAlignment; the getter refreshes it from the active measure on each
    ''' read.
    ''' </summary>
    Private oActAlignment As SylaDor.SequenceItem
    ''' <summary>
    ''' Holds the from-file alignment that LoadAlignmentFromFile_ last added.
    ''' </summary>
    Private oAlignmentFromFile As SylaDor.AlignmentFromFile
    Private sCallingApplicationPath As String = ""
    Const dblInch = 0.0393700787
    Private sResults As String = ""
    Private sResultsCXM As String = ""
    Private sFlavour As String = ""

    Private strElectrodeFlavour As String = ""
    ''' <summary>
    ''' Every document operation goes through this COM application object; most methods assume it is
    ''' connected.
    ''' </summary>
    Public WithEvents pi As SylaDor.Application
    ''' <summary>
    ''' Current document; it is reassigned by AutoExchange, LoadCAD_DGK, Localisation, LoadResults,
    ''' CreateReport, CheckForAlignment and CheckResultsOK.
    ''' </summary>
    Public WithEvents doc As SylaDor.Document
    Public bVeltelioVersionWrong As Boolean = False
    ''' <summary>
    ''' Last group created by CreateInspGroupInteractively.
    ''' </summary>
    Dim oInspGroup As SylaDor.SurfaceGroup
    ''' <summary>
    ''' Localized messages, filled in order from the first seven entries returned by
    ''' frmMain_PWIOnly.Localise; if that array has fewer entries, the failing assignment and all
    ''' later ones are skipped.
    ''' </summary>
    Private This_application_should_run_with_OMVPro, Wrong_product_type, No_license_to_run_Electrode_Wizard_Inspection, No_predefined_points_Create_some_inspection_groups_interactively, No_Points, No_items_to_export, There_are_probepath_faults As String
    Public Sub New(ByVal strVersion As String, ByVal sOption As String, sCallingApplicationPath As String)
        ' A COM instance is created from the class ID only when the process list for this name is
        ' empty, and the minimum-year check applies only to that new instance.
        Dim oPC As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("SylaDor.exe")
        If oPC.Length = 0 Then
            Try
                Me.pi = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("1609CF64-4A50-11D2-8410-C0FD0D000000")))
            Catch ex As Exception
                ' End stops the whole process, not just this constructor, so a failed connection
                ' never returns to the caller.
                MessageBox.Show("Cannot connect to SylaDor.", "Version Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End Try

            If Not pi Is Nothing Then
                If pi.YearNumber < iMinimumSylaDorVersion Then
                    MessageBox.Show("This application runs with SylaDor " & iMinimumSylaDorVersion & " or later", "Version Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
                End If
            End If
        End If

        ' Only the two Ultimate product types pass without a message; any other type gets the
        ' dialog, but construction goes on.
        If (pi.ProductType <> lcnProductType.lcnPRODUCT_TYPE_ULTIMATE) AndAlso (pi.ProductType <> lcnProductType.lcnPRODUCT_TYPE_ULTIMATE_OMV) Then
            MessageBox.Show("This application runs with SylaDor Ultimate.", "Wrong product type", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bVeltelioVersionWrong = False
        End If
        Dim sLocale As String = pi.Locale
        ' Cuts the locale at its first "(" and trims the spaces around it, so a value shaped like
        ' "Name (Region)" becomes "Name" before it is used in the file name.
        If InStr(sLocale, "(") <> 0 Then
            sLocale = Mid(sLocale, 1, InStr(sLocale, "(") - 1)
            sLocale = sLocale.TrimEnd
            sLocale = sLocale.TrimStart
        End If
        Dim aText() As String = Nothing
        Try
            ' The language file path is the constructor's sCallingApplicationPath argument plus
            ' "\lang\PI_OMV_" and the locale, with no extension added here.
            Dim sLangFile = sCallingApplicationPath & "\lang\PI_OMV_" & sLocale
            Try
                ' If Localise throws, the missing path is shown and the process ends; an exception
                ' after that point is swallowed by the outer Try.
                aText = frmMain_PWIOnly.Localise(sLangFile)
            Catch
                MessageBox.Show("File not found: " & sLangFile)
                End
            End Try

            This_application_should_run_with_OMVPro = aText(0)
            Wrong_product_type = aText(1)
            No_license_to_run_Electrode_Wizard_Inspection = aText(2)
            No_predefined_points_Create_some_inspection_groups_interactively = aText(3)
            No_Points = aText(4)
            No_items_to_export = aText(5)
            There_are_probepath_faults = aText(6)
        Catch ex As Exception
        End Try
        ' Makes the SylaDor window visible whichever branch connected it.
        pi.Visible = True
    End Sub
    ''' <summary>
    ''' Repeats the constructor's locale lookup but builds the path from the
    ''' CallingApplicationFolder field, which must be set first, and ignores every failure. It then
    ''' binds doc to the active document and turns on probe-path verification, so a document must
    ''' already be open.
    ''' </summary>
    Public Sub Localisation()

        Dim sLocale As String = pi.Locale
        If InStr(sLocale, "(") <> 0 Then
            sLocale = Mid(sLocale, 1, InStr(sLocale, "(") - 1)
            sLocale = sLocale.TrimEnd
            sLocale = sLocale.TrimStart
        End If
        Try
            Dim sLangFile = sCallingApplicationPath & "\lang\PI_OMV_" & sLocale
            Dim aText() As String = frmMain_PWIOnly.Localise(sLangFile)
            This_application_should_run_with_OMVPro = aText(0)
            Wrong_product_type = aText(1)
            No_license_to_run_Electrode_Wizard_Inspection = aText(2)
            No_predefined_points_Create_some_inspection_groups_interactively = aText(3)
            No_Points = aText(4)
            No_items_to_export = aText(5)
            There_are_probepath_faults = aText(6)
        Catch
        End Try
        pi.Visible = True
        ' Without an active document, doc becomes Nothing and the next line throws.
        doc = pi.ActiveDocument
        doc.ProbePathVerificationMode = True
    End Sub
    ''' <summary>
    ''' Maps the product type to "CNC", "OMV" or "Manual"; any other type returns whatever sFlavour
    ''' last held, which starts as "".
    ''' </summary>
    Public ReadOnly Property strPIFlavour As String
        Get
            Select Case pi.ProductType
                Case lcnProductType.lcnPRODUCT_TYPE_ULTIMATE
                    sFlavour = "CNC"
                Case lcnProductType.lcnPRODUCT_TYPE_ULTIMATE_OMV
                    sFlavour = "OMV"
                Case lcnProductType.lcnPRODUCT_TYPE_PREMIUM
                    sFlavour = "Manual"
            End Select
            Return sFlavour
        End Get
    End Property
    ''' <summary>
    ''' Plain storage; ActiveteCadShift inverts this value, so it must be set before that call.
    ''' </summary>
    Public Property PositionRelativeToPart() As PWIMATHBOXLib.Transform
        Get
            Return tPositionRelativeToPart
        End Get
        Set(ByVal value As PWIMATHBOXLib.Transform)
            tPositionRelativeToPart = value
        End Set
    End Property
    ''' <summary>
    ''' Writes the same field that CreateBestFit reads directly as vBurnDirection.
    ''' </summary>
    Public Property BurnDirectionAndDepth() As PWIMATHBOXLib.UnitVector3D
        Get
            Return vBurnDirection
        End Get
        Set(ByVal value As PWIMATHBOXLib.UnitVector3D)
            vBurnDirection = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes go straight to doc.ActiveMeasure, so doc must be set; the setter changes
    ''' the document's active alignment, not just the cache.
    ''' </summary>
    Public Property CurrentActiveAlignment() As SylaDor.SequenceItem
        Get
            oActAlignment = doc.ActiveMeasure.ActiveAlignment
            Return oActAlignment
        End Get
        Set(ByVal value As SylaDor.SequenceItem)

            oActAlignment = value
            doc.ActiveMeasure.ActiveAlignment = oActAlignment
        End Set
    End Property
    Public Property SafeZ() As Double
        Get
            Return dSafeZ
        End Get
        Set(ByVal value As Double)
            dSafeZ = value
        End Set
    End Property
    Public Property CallingApplicationFolder() As String
        Get
            Return sCallingApplicationPath
        End Get
        Set(ByVal value As String)
            sCallingApplicationPath = value
        End Set
    End Property
    ''' <summary>
    ''' Walks all descendants in document order and takes the first element named "origin" (no
    ''' namespace). The first three values below it become X, Y and Z, and the result is a pure
    ''' translation. For example, an origin holding 1, 2 and 3 gives a translation by (1,2,3). The
    ''' string-to-Double conversion follows the current culture. Without an origin element, all
    ''' three coordinates stay 0.
    ''' </summary>
    Public Function ExtractPositionRelativeToPart(ByVal oXDocument As XDocument) As PWIMATHBOXLib.Transform
        Dim oVector As PWIMATHBOXLib.Vector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20C-E3B1-11D3-A051-0060B057490A")))
        Dim oTRansform As PWIMATHBOXLib.Transform = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20E-E3B1-11D3-A051-0060B057490A")))
        Dim vCo As Double()
        Dim queryR = From a In oXDocument.Descendants()
        ' Sizes the array to three elements, all 0, so a missing origin element still yields
        ' coordinates.
        ReDim Preserve vCo(2)
        For Each xel As XElement In queryR
            If xel.Name = "origin" Then
                Dim queryT = xel.Descendants
                vCo(0) = queryT(0).Value
                vCo(1) = queryT(1).Value
                vCo(2) = queryT(2).Value
                Exit For
            End If
        Next
        ' A failure while building the translation is swallowed and the transform object is
        ' returned as it stands.
        Try
            oVector.SetCoordinates(vCo(0), vCo(1), vCo(2))
            oTRansform.CreateTranslation(oVector)
        Catch
        End Try
        Return oTRansform
    End Function
    ''' <summary>
    ''' Same scan as ExtractPositionRelativeToPart but for the first element named "vector". If
    ''' SetCoordinates rejects the values, Nothing is returned. For the "GF" flavour the direction
    ''' is reversed, so a read of (0,0,1) returns (0,0,-1).
    ''' </summary>
    Public Function ExtractBurnDirectionFromXDocument(ByVal oXDocument As XDocument) As PWIMATHBOXLib.UnitVector3D
        Dim oVector As PWIMATHBOXLib.UnitVector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.UnitVector3D")
        Dim queryR = From a In oXDocument.Descendants()
        Dim vCo As Double()
        ReDim Preserve vCo(2)
        For Each xel As XElement In queryR
            If xel.Name = "vector" Then
                Dim queryT = xel.Descendants
                vCo(0) = queryT(0).Value
                vCo(1) = queryT(1).Value
                vCo(2) = queryT(2).Value
                Exit For

            End If
        Next
        Try
            oVector.SetCoordinates(vCo(0), vCo(1), vCo(2))
        Catch
            oVector = Nothing
            Return oVector
        End Try
        If frmElectrodeInspection.ElectrodeFlavour = "GF" Then
            oVector.Reverse()
        End If
        Return oVector
    End Function
    ''' <summary>
    ''' Each CheckVectorIn*_angle helper builds the unit axis (Z here, Y and X below) and returns
    ''' MathToolbox.AngleVector between it and oVec, in whatever unit that call uses.
    ''' </summary>
    Private Function CheckVectorInZ_angle(ByVal oVec As PWIMATHBOXLib.UnitVector3D) As Double
        Dim oVec1 As PWIMATHBOXLib.UnitVector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.UnitVector3D")
        oVec1.SetCoordinates(0, 0, 1)
        Return AngleBetweenTwoVectors(oVec, oVec1)
    End Function
    Private Function CheckVectorInY_angle(ByVal oVec As PWIMATHBOXLib.UnitVector3D) As Double
        Dim oVec1 As PWIMATHBOXLib.UnitVector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.UnitVector3D")
        oVec1.SetCoordinates(0, 1, 0)
        Return AngleBetweenTwoVectors(oVec, oVec1)
    End Function
    Private Function CheckVectorInX_angle(ByVal oVec As PWIMATHBOXLib.UnitVector3D) As Double
        Dim oVec1 As PWIMATHBOXLib.UnitVector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.UnitVector3D")
        oVec1.SetCoordinates(1, 0, 0)
        Return AngleBetweenTwoVectors(oVec, oVec1)
    End Function
    ''' <summary>
    ''' Needs PositionRelativeToPart and oCADfile to be set. Copies the inverse placement onto the
    ''' CAD file's local datum, then passes every CNC surface-point group to
    ''' CreateATransformedCopyOfACNCgroup with that same inverse, so the CAD and the probe paths
    ''' move together.
    ''' </summary>
    Public Sub ActiveteCadShift()
        Dim oTrInverse As PWIMATHBOXLib.Transform = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20E-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Transform")
        oTrInverse.CreateInverse(PositionRelativeToPart)
        oCADfile.LocalDatum.Transform.CreateCopy(oTrInverse)
        Dim oCNCGroup As SylaDor.ISurfaceGroup
        oCNCGroup = Nothing
        Dim oelem As SylaDor.ISequenceItem
        For Each oelem In doc.SequenceItems
            If oelem.ItemType = PWI_EntityItemType.pwi_grp_SurfPointsCNC_ Then
                oCNCGroup = oelem
                CreateATransformedCopyOfACNCgroup(oCNCGroup, oTrInverse)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies the group's CNC probe path into a new path object with its items, applies oMatrix to
    ''' that copy, and attaches the copy to the group. The update and refresh calls come after the
    ''' attach so the group recomputes from the transformed path for the active measure.
    ''' </summary>
    Private Sub TransformCNCgroup(ByVal oCNCGroup As SylaDor.ISurfaceGroup, ByVal oMatrix As PWIMATHBOXLib.Transform)
        Dim ctmpProbePath As PROBEPATHLIB.ProbePath = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("82F0CFD6-EEB5-11D3-A052-0060B057490A"))) ' CreateCOMObjec t("ProbePathLib.ProbePath")
        Dim oCADpp As PROBEPATHLIB.ProbePath = oCNCGroup.CNCProbePath
        Dim NewProbePath As PROBEPATHLIB.ProbePath = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("82F0CFD6-EEB5-11D3-A052-0060B057490A"))) ' CreateCOMObjec t("ProbePathLib.ProbePath")
        Dim oDyPointCNCPP As PROBEPATHLIB.ProbePath
        oCADpp.CopyTo(NewProbePath, True)
        NewProbePath.TransformFrom(oMatrix)

        oDyPointCNCPP = oCNCGroup.CopyAndAttachProbePath(NewProbePath)
        oCNCGroup.UpdateProbePath(doc.ActiveMeasure)
        oCNCGroup.RefreshCNCProbePath()
        oCNCGroup.Refresh()
    End Sub
    ''' <summary>
    ''' Builds a "Burn direction" geometric group, kept out of the report, that holds one nominal
    ''' vector, and applies only to electrodes. If no burn direction is known yet, it runs command
    ''' 35008 on the new item and reads the resulting vector back into BurnDirectionAndDepth.
    ''' Otherwise it writes the known direction into the vector's first parameter.
    ''' </summary>
    Public Sub CreateNominalVectorItem()
        'Create an additional group ‘Burn direction’
        'Add a custom alignment ‘Electrode Z Offset’, 
        'Add Nominal vector, to activate it press on toggle Parameters (Ctrl+T) and click on it, 
        'Edit parameters in edit box. Check user manual
        If frmElectrodeInspection.gIsElectrode = True Then
            Dim oVec As PWIMATHBOXLib.UnitVector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.UnitVector3D")
            Dim oNomVec As Object = Nothing
            Dim oDirectionBurn As GeometricGroup = CType(doc.SequenceItems.AddGroup(PWI_GroupType.pwi_grp_GeometricGroup), GeometricGroup)
            oDirectionBurn.Name = "Burn direction"
            oDirectionBurn.OutputToReport = False
            ' The group is made active so the nominal vector is created inside it; it is cleared
            ' again afterwards so later items land at document level.
            doc.ActiveGroup = oDirectionBurn
            Dim oToBeCreated As ISequenceItem
            oToBeCreated = oDirectionBurn.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_NominalVector_)
            doc.ActiveItem = oToBeCreated
            oToBeCreated.Name = "Burn direction"
            ' Parameter 1 of the nominal vector item is the vector object whose I, J and K are
            ' read or set below.
            oNomVec = oToBeCreated.Parameters(1).Value
            If BurnDirectionAndDepth Is Nothing Then
                pi.ExecuteCommandID(35008)
                oVec.SetCoordinates(oNomVec.I, oNomVec.J, oNomVec.K)
                BurnDirectionAndDepth = oVec
            Else
                oNomVec.SetCoordinates(BurnDirectionAndDepth.I, BurnDirectionAndDepth.J, BurnDirectionAndDepth.K)
            End If
            doc.ActiveGroup = Nothing
            Dim unv As PWIMATHBOXLib.UnitVector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.UnitVector3D")
            unv.SetCoordinates(BurnDirectionAndDepth.I, BurnDirectionAndDepth.J, BurnDirectionAndDepth.K)
            oToBeCreated.Refresh()
        End If
 
    End Sub
    ''' <summary>
    ''' Returns False at once for a missing file. Otherwise it adds a from-file alignment, loads it
    ''' into the active measure and makes it active, even when the date check fails. Success means
    ''' the alignment's date year is not 1900, which the code treats as "not loaded". Exceptions are
    ''' shown and give False.
    ''' </summary>
    Public Function LoadAlignmentFromFile_(ByVal sAlignment As String) As Boolean
        Dim bCorrect As Boolean = False
        If File.Exists(sAlignment) = False Then Return bCorrect
        Try
            oAlignmentFromFile = doc.SequenceItems.AddAlignment(PWI_AlignmentType.pwi_alg_FromFile)
            oAlignmentFromFile.LoadFromFile(doc.ActiveMeasure, sAlignment, False)
            If Year(oAlignmentFromFile.Date(doc.ActiveMeasure)) <> 1900 Then bCorrect = True
            doc.ActiveMeasure.ActiveAlignment = oAlignmentFromFile
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Return bCorrect
    End Function
    Public Sub CreateCustomActionItem(ByVal sLOADChcu As String, ByVal sScriptPAthAndName As String, ByVal iPosition As Integer)
        Dim oCustomAction As ICustomActionItem = CType(doc.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_CustomAction_), ICustomActionItem)
        oCustomAction.Name = sLOADChcu
        oCustomAction.CustomAction = "macro:" & sScriptPAthAndName
        CType(oCustomAction, ISequenceItem).Move(iPosition)
    End Sub
    ''' <summary>
    ''' The "GF" branch ignores sAlignment. It inserts a load action at position 3, creates a chain
    ''' of named user-defined alignments, and returns True. For other companies the matrix is loaded
    ''' from sAlignment into a new user-defined alignment, with success judged by the 1900 date
    ''' rule. With "Offset", the Z-offset and start transforms are then combined into "Active User
    ''' Alignment". Both paths finish by moving FORM items to the end.
    ''' </summary>
    Public Function LoadAlignmentFromFile(ByVal sAlignment As String, ByVal sCompany As String, isElectrode As Boolean, isConventionalOutput As Boolean) As Boolean
        If sCompany = "GF" Then
            CreateCustomActionItem("Loads CHUCK alignment", "//PIRealSparkGap.dll.LoadAlignments", 3)
            Dim O_p As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("CHUCK")
            Dim Robot As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("Rotation ROBOT")
            If isElectrode Or isConventionalOutput Then
                ' Electrode or conventional output uses one alignment set; the else branch uses a
                ' set with the combined "Chuck + Robot" stages instead.
                Dim C As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("OFFSET C (Rotation Z)")
                Dim Electrode_Align As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("OFFSET TRANSLATION")
                Dim ZP As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("ZERO PART")
                Dim LOC As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("PART LOCATION (CHUCK + ROBOT + ZERO PART)")
                ' Picks the most recently added CAD file, since the collection is indexed from 1
                ' to Count.
                Dim oFile = doc.CADFiles(doc.CADFiles.Count)
                Dim oTr As pwiCOMGeometry.ITransform
                ' Combines the robot rotation with the CAD file's current local datum and writes
                ' the result back to that datum. Robot's matrix holds a rotation only when
                ' CreateUserDefinedAlignment ran for an electrode without conventional output.
                oTr = (New PWIMATHBOXLib.MathToolbox).Transform(Robot.ParameterTransformation.matrix.Transform, oFile.LocalDatum.Transform)
                oFile.LocalDatum.Transform.CreateCopy(oTr)
            Else
                Dim ch As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("Chuck + Robot")
                Dim C As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("OFFSET C (Rotation Z)")
                Dim chC As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("Chuck + Robot + OFFSET C")
                Dim Electrode_Align As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("OFFSET TRANSLATION")
                Dim LOC As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("PART LOCATION (Chuck + Robot + OFFSET C + OFFSET TRANSLATION)")
            End If
            MoveFormToTheEnd()
            Return True
        End If
        Dim bCorrect As Boolean = False
        Dim oUserDefinedAlignment As SylaDor.AlignmentUserDefined = CType(doc.SequenceItems.AddAlignment(PWI_AlignmentType.pwi_alg_UserDefined), SylaDor.AlignmentUserDefined)
        Try
            oUserDefinedAlignment.ParameterTransformation.matrix.Load(sAlignment)
            oUserDefinedAlignment.Refresh()
            If sCompany = "Offset" Then
                oUserDefinedAlignment.Name = "3R chuck alignment"
            End If
        Catch exAV As AccessViolationException
            MessageBox.Show("Error. COM registration might help. ")
            Return False
        End Try

        If Year(oUserDefinedAlignment.Date(doc.ActiveMeasure)) <> 1900 Then
            bCorrect = True
        End If
        ' Snapshot of the loaded start alignment, taken before the Offset items are created so
        ' later edits do not affect it.
        Dim TSTART As PWIMATHBOXLib.Transform = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20E-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Transform")
        TSTART.CreateCopy(oUserDefinedAlignment.ParameterTransformation.matrix.Transform)
        If sCompany = "Offset" Then
            ' CreateUserDefinedAlignment runs command 35008 on this item, and the new item is then
            ' fetched again by name, so the name "Electrode Z Offset" must be unique in the
            ' sequence.
            Dim offZ As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("Electrode Z Offset")
            Dim offZ_ As SylaDor.IAlignmentUserDefined = CType(doc.SequenceItems("Electrode Z Offset"), SylaDor.IAlignmentUserDefined)
            Dim TZ_Offset As PWIMATHBOXLib.Transform = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20E-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Transform")
            TZ_Offset.CreateCopy(offZ_.ParameterTransformation.matrix.Transform)
            Dim ActiveAlign As SylaDor.AlignmentUserDefined = CreateUserDefinedAlignment("Active User Alignment")
            Dim ActiveAlign_ As SylaDor.IAlignmentUserDefined = CType(doc.SequenceItems("Active User Alignment"), SylaDor.IAlignmentUserDefined)
            Dim oTr As pwiCOMGeometry.ITransform
            ' MathToolbox combines the Z-offset transform with the start transform, and the result
            ' is copied into "Active User Alignment"; NotifyContentsChange and Refresh make the
            ' item recompute.
            oTr = (New PWIMATHBOXLib.MathToolbox).Transform(TZ_Offset, TSTART)
            ActiveAlign_.ParameterTransformation.matrix.Transform.CreateCopy(oTr)
            ActiveAlign_.NotifyContentsChange()
            ActiveAlign_.Refresh()
        End If
        MoveFormToTheEnd()
        Return bCorrect
    End Function
    ''' <summary>
    ''' Acts only when both items exist, the first is named exactly "FORM" and it sits after the
    ''' second. The second item is then moved to the index just after the first. For example, FORM
    ''' at index 7 and the other item at 4 gives a move to index 8.
    ''' </summary>
    Public Sub CheckAndSwapItemsPlaces(ByVal oSeqItem1 As SylaDor.SequenceItem, oSeqItem2 As SylaDor.SequenceItem)
        If oSeqItem1 IsNot Nothing And oSeqItem2 IsNot Nothing Then
            If oSeqItem1.Name = "FORM" Then
                If CType(oSeqItem1, ISequenceItem).Index() > CType(oSeqItem2, ISequenceItem).Index() Then
                    CType(oSeqItem2, ISequenceItem).Move(CType(oSeqItem1, ISequenceItem).Index() + 1)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sends every item whose name contains "FORM" (case-sensitive) to Count + 1, the end of the
    ''' sequence; failed moves are ignored.
    ''' </summary>
    Sub MoveFormToTheEnd()
        Dim Otm As SylaDor.SequenceItem
        For Each oTM In doc.SequenceItems
            If InStr(oTM.Name, "FORM") > 0 Then
                Try
                    CType(oTM, ISequenceItem).Move(doc.SequenceItems.Count + 1)
                Catch
                End Try
            End If
        Next
    End Sub
    ''' <summary>
    ''' For an electrode without conventional output, it switches to the first measure, activates
    ''' "Rotation ROBOT" and sets the iso view. Each CNC surface-point group is then made active and
    ''' feature-tab commands 1022 and 20613 are run on it before the prompt. RecoverRealMeasure
    ''' switches to the second measure afterwards.
    ''' </summary>
    Sub SimulateBeforeFinish()
        If frmElectrodeInspection.gIsElectrode = True And frmElectrodeInspection.ConventionalOutput = False Then
            doc.ActiveMeasure = doc.Measures(1)
            doc.ActiveMeasure.ActiveAlignment = doc.SequenceItems("Rotation ROBOT")
            Iso1()

        End If
        Dim oTAb As SylaDor.IFeatureTab
        oTAb = doc.FeatureTab
        For Each oTm As SylaDor.SequenceItem In doc.SequenceItems
            If oTm.ItemType = PWI_EntityItemType.pwi_grp_SurfPointsCNC_ Then
                doc.ActiveItem = oTm
                oTAb.Execute(1022)
                oTAb.Execute(20613)
            End If
        Next
        MessageBox.Show("Simulate and correct before saving ? ")

    End Sub
    Sub RecoverRealMeasure()
        doc.ActiveMeasure = doc.Measures(2)
    End Sub
    ''' <summary>
    ''' CAD file of the current document, set by AutoExchange or LoadCAD_DGK; ActiveteCadShift,
    ''' CreateUserDefinedDatum and CreateDynamicPointsFromPTSFile read it.
    ''' </summary>
    Dim oCADfile As SylaDor.CADFile = Nothing
    ''' <summary>
    ''' Skips any name containing ".trode". A non-IGES input is swapped for the converted file when
    ''' the converter produced one. A new document is loaded from that IGES and dynamic points are
    ''' created from it. Electrodes are asked for a spark gap. When points exist and the product is
    ''' not Premium, a probe path named "FORM " plus the gap text is built.
    ''' </summary>
    Public Sub AutoExchange(ByVal sFileNAme As String)
        If InStr(sFileNAme, ".trode") <> 0 Then
            Exit Sub
        End If

        Dim AEX As AutoExchange = New AutoExchange
        AEX.g_AEx_pi = pi

        Dim outputFile As String = AEX.CreateIGESUsingExchange(sFileNAme)


        ' The extension comparison is case-sensitive, and the original name is kept when no output
        ' file exists.
        If Path.GetExtension(sFileNAme) <> ".igs" Then
            If File.Exists(outputFile) Then
                sFileNAme = outputFile
            End If
        End If

        ' Six or more open documents end the process before a new one is added.
        If pi.Documents.Count >= 6 Then
            MessageBox.Show("Please close some documents and try again.")
            End
        End If
        doc = pi.Documents.Add
        doc.AdjustAngles = False
        oCADfile = AEX.LoadCadFromIGES(sFileNAme)

        Dim bIgesCreated As Boolean = AEX.CreateDyPointsFromIGESFile(sFileNAme)

        Dim sSparkGap As String = "0"
        If frmElectrodeInspection.gIsElectrode = True Then
            sSparkGap = InputBox("Enter spark gap for the FORM", "Enter spark gap", "0")
        End If
        sSparkGap = frmElectrodeInspection.s_CorrectDecimalSeparator_display(sSparkGap)
        If sSparkGap = "" Then sSparkGap = "0"
        Try
            dSparkGap = Convert.ToDouble(sSparkGap)
        Catch
            MessageBox.Show("Typing error for spark gap, edit Offset if needed.")
            dSparkGap = 0
        End Try

        If bIgesCreated = True AndAlso pi.ProductType <> lcnProductType.lcnPRODUCT_TYPE_PREMIUM Then
            ' The group name reuses the corrected text, so an entry of 0.15 gives "FORM 0.15" in
            ' the display format.
            Dim sFormName As String = "FORM " & frmElectrodeInspection.s_CorrectDecimalSeparator_display(sSparkGap)
            bIgesCreated = CreatePPath(dSparkGap, sFormName)
        End If

    End Sub

    ''' <summary>
    ''' Turns on verification and refreshes each CNC surface-point group so its probe-path faults
    ''' are recomputed. It then returns -1 at the first item reporting any fault, after a message,
    ''' or 0 when none do. Errors while reading faults, such as from items without a CNC path, are
    ''' ignored.
    ''' </summary>
    Public Function CheckForCollisions() As Integer
        doc.ProbePathVerificationMode = True
        Dim bCollisions As Integer

        For Each oTm As SylaDor.SequenceItem In doc.SequenceItems
            doc.ActiveItem = oTm
            If oTm.ItemType = PWI_EntityItemType.pwi_grp_SurfPointsCNC_ Then
                Dim oCNCGroup As SylaDor.SurfaceGroup = CType(oTm, SylaDor.SurfaceGroup)
                doc.ActiveItem = oCNCGroup
                oCNCGroup.NotifyContentsChange()
                oCNCGroup.RefreshCNCProbePath()
                oCNCGroup.Refresh()
            End If
        Next
        doc.ProbePathVerificationMode = True
        For Each oSeq As SequenceItem In doc.SequenceItems
            Try
                Dim oProbePathFaults As PROBEPATHLIB.ProbePathFaults
                oProbePathFaults = oSeq.CNCProbePathFaults
                If Not oProbePathFaults Is Nothing Then
                    If oProbePathFaults.Items.Count > 0 Then
                        MessageBox.Show("COLLISIONS!")
                        bCollisions = -1 'collisions found
                        Return bCollisions
                    End If
                End If
            Catch ex As Exception
            End Try
        Next
        bCollisions = 0 'no collisions found; OK

        Return bCollisions
    End Function
    ''' <summary>
    ''' Returns False for a missing file. Five or more open documents end the process. It adds a
    ''' document and a CAD file, and returns False if the file name is rejected. The local datum is
    ''' loaded from the same path and, on failure, retried with ".dgk" replaced by ".ddz" anywhere
    ''' in the path; a second failure throws. Returns True only if the document then holds exactly
    ''' one CAD file.
    ''' </summary>
    Public Function LoadCAD_DGK(ByVal sCADFile As String) As Boolean
        If File.Exists(sCADFile) = False Then
            Return False
        End If
        If pi.Documents.Count >= 5 Then
            MessageBox.Show("Please close some documents and try again.")
            End
        End If
        doc = pi.Documents.Add
        doc.AdjustAngles = False
        oCADfile = doc.CADFiles.Add
        Try
            oCADfile.Filename = sCADFile
        Catch
            MessageBox.Show("Cannot load CAD")
            Return False
        End Try
        Try
            oCADfile.LocalDatum.Load(sCADFile)
        Catch
            ' For example, "part.dgk" becomes "part.ddz".
            sCADFile = Replace(sCADFile, ".dgk", ".ddz")
            oCADfile.LocalDatum.Load(sCADFile)
        End Try
        If doc.CADFiles.Count = 1 Then Return True Else Return False
    End Function
    ''' <summary>
    ''' Adds a user-defined datum relative to the part coordinate datum. With bCopyTranslation, its
    ''' transform becomes a pure translation to the CAD datum's origin. For the "Offset" flavour,
    ''' the same transform object is rebuilt as a 180 rotation about Y and copied in. "Delta
    ''' Transformation 1" is then re-based on this datum, so that item must already exist under that
    ''' name.
    ''' </summary>
    Public Sub CreateUserDefinedDatum(ByVal bCopyTranslation As Boolean)
        Dim oDatum As SylaDor.DatumUserDefined = doc.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_DatumUserDefined_)
        oDatum.LocalCoordinateSystem = doc.PCSDatum.FeatureDatum

        Dim TRANSLOF As PWIMATHBOXLib.Transform = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20E-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Transform")
        If bCopyTranslation = True Then
            Dim oVec As PWIMATHBOXLib.Vector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20C-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Vector3D")
            oVec.SetCoordinates(oCADfile.LocalDatum.Transform.origin.X, oCADfile.LocalDatum.Transform.origin.Y, oCADfile.LocalDatum.Transform.origin.Z)
            TRANSLOF.CreateTranslation(oVec)
            oDatum.ParameterTransformation.matrix.Transform.CreateCopy(TRANSLOF)
        End If

        If frmElectrodeInspection.ElectrodeFlavour = "Offset" Then
            Dim vYAxis As PWIMATHBOXLib.UnitVector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.UnitVector3D")
            vYAxis.SetCoordinates(0, 1, 0)
            TRANSLOF.CreateRotation(vYAxis, 180)
            oDatum.ParameterTransformation.matrix.Transform.CreateCopy(TRANSLOF)
            Dim oDeltaTransform As SylaDor.IAlignmentsDeltaTransform = CType(doc.SequenceItems("Delta Transformation 1"), SylaDor.IAlignmentsDeltaTransform)
            oDeltaTransform.LocalCoordinateSystem = oDatum.FeatureDatum
        End If
        oDatum.Refresh()

    End Sub

    ''' <summary>
    ''' An empty path shows the localized no-points message and returns False. Only a ".pts"
    ''' extension (case-insensitive) is processed; any other extension returns True without creating
    ''' anything. After loading, each item is made active in turn.
    ''' </summary>
    Public Function CreateDynamicPoints(ByVal sPointsFile As String) As Boolean
        Dim sExt As String = Path.GetExtension(sPointsFile)
        If sPointsFile = "" Then
            MessageBox.Show(No_predefined_points_Create_some_inspection_groups_interactively)
            Return False
        End If
 
        If sExt.Equals(".pts", System.StringComparison.CurrentCultureIgnoreCase) Then
            CreateDynamicPointsFromPTSFile(sPointsFile)
            Dim oitm As SequenceItem
            For Each oitm In doc.SequenceItems
                doc.ActiveItem = oitm
            Next

        End If

 
        Return True
    End Function
    ''' <summary>
    ''' Reads a space-separated file where fields 1–3 are the point, 4–6 the vector and 7 the feed,
    ''' which becomes the surface offset; field 0 is ignored. Consecutive lines with the same feed
    ''' text form one batch. When the feed changes, the pending points become one probe path and are
    ''' cleared. The last batch is built after the loop. Premium products get a guided group
    ''' instead. Inch documents are switched to millimetres while reading and restored in Finally.
    ''' </summary>
    Private Sub CreateDynamicPointsFromPTSFile(ByVal sfile As String)
        ' Switches to millimetres for the duration of the read; the Finally block switches back to
        ' inches.
        If frmMain_PWIOnly.sInches = "inches" Then doc.Units = PWIMATHBOXLib.PWI_Units.units_MILLIMETRES
        Dim TrANSFOR As PWIMATHBOXLib.Transform = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20E-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Transform")

        ' For "GF", conventional output uses the inverse of "Rotation ROBOT". Otherwise the CAD
        ' datum is copied into TrANSFOR and the datum is replaced by a newly created transform, so
        ' each point is moved by what the datum held.
        If frmMain_PWIOnly.ElectrodeFlavour = "GF" Then

            If frmElectrodeInspection.ConventionalOutput = True Then
                Dim oalignment As AlignmentUserDefined = doc.SequenceItems("Rotation ROBOT")
                TrANSFOR.CreateInverse(oalignment.ParameterTransformation.matrix.Transform)

            Else

                TrANSFOR.CreateCopy(oCADfile.LocalDatum.Transform)
                Dim trinver As PWIMATHBOXLib.Transform = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20E-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Transform")
                oCADfile.LocalDatum.Transform.CreateCopy(trinver)
            End If
        End If
        

        Dim PointLoad As PWIMATHBOXLib.Point3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20A-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Point3D")
        Dim vecLoad As PWIMATHBOXLib.UnitVector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.UnitVector3D")
        Dim oReader As StreamReader = New StreamReader(sfile)
        Try
        Dim oLInetoREad As String = ""
        Dim ct As Integer = 0
        Dim sFeedread As String = ""
        Dim sFeed As String = ""
        Do Until oReader.EndOfStream
            oLInetoREad = oReader.ReadLine
            ct = ct + 1
            ' Split on single spaces, so two spaces in a row create an empty field and shift the
            ' later columns.
            Dim arrayofLineContent As String() = Split(oLInetoREad, " ")
            sFeed = arrayofLineContent(7) 'Feed
            ' The first line's feed seeds the batch key.
            If ct = 1 Then sFeedread = sFeed
            Dim pointTemp As PWIMATHBOXLib.Point3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20A-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Point")
            Dim vecTemp As PWIMATHBOXLib.UnitVector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.UnitVector3D")

            pointTemp.SetCoordinates(dblConvert(arrayofLineContent(1)), dblConvert(arrayofLineContent(2)), dblConvert(arrayofLineContent(3)))
            vecTemp.SetCoordinates(dblConvert(arrayofLineContent(4)), dblConvert(arrayofLineContent(5)), dblConvert(arrayofLineContent(6)))
  
            If frmMain_PWIOnly.ElectrodeFlavour = "GF" Then
                pointTemp.TransformTo(TrANSFOR)
                vecTemp.TransformTo(TrANSFOR)
            End If

            ' Feeds are compared as text, so "0.10" and "0.1" start separate batches. Example:
            ' feeds 0, 0, 0.1 give one path with offset 0 from the first two points, then a new
            ' batch starting with the third.
            If sFeed <> sFeedread Then
                If SylaDor.lcnProductType.lcnPRODUCT_TYPE_PREMIUM <> pi.ProductType Then
                    CreatePPath(dblConvert(sFeedread), "")
                End If

                ' Clearing the dynamic points after each path keeps one batch's points out of the
                ' next.
                doc.DynamicPoints.DeleteAll()
                sFeedread = sFeed
            End If


            doc.DynamicPoints.CreateDynamicPoint(pointTemp.X, pointTemp.Y, pointTemp.Z, vecTemp.I, vecTemp.J, vecTemp.K).SurfaceOffset = dblConvert(sFeed)
 
        Loop

        ' An empty file (or all lines consumed by earlier batches) shows a message and leaves;
        ' Finally still closes the reader and restores units.
        If doc.DynamicPoints.Count = 0 Then
            MessageBox.Show("No dynamic points created.")
            Exit Sub
        End If
        If pi.ProductType = lcnProductType.lcnPRODUCT_TYPE_PREMIUM Then
            Dim ONE As SylaDor.SurfaceGroup
            ONE = CType(doc.SequenceItems.AddGroup(PWI_GroupType.pwi_grp_SurfPointsGuided), SurfaceGroup)
            doc.DynamicPoints.CreateGuidedPoints(ONE)
        Else
            Try
                ' The final batch uses the last feed read; any failure is shown and the method
                ' leaves before the final cleanup and zoom.
                CreatePPath(dblConvert(sFeed), "")
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try
        End If
        doc.DynamicPoints.DeleteAll()
        Finally
            oReader.Close()
            If frmMain_PWIOnly.sInches = "inches" Then doc.Units = PWIMATHBOXLib.PWI_Units.units_INCHES
        End Try
        ' Runs only when the Try block completes without an early exit.
        frmMain_PWIOnly.bDeg = doc.ShowAnglesWithMinutes
        oReader = Nothing
        ZoomFull()

    End Sub

    ''' <summary>
    ''' Makes the item active first because command -32940 acts on the active item.
    ''' </summary>
    Public Sub RunSImulationOnItem(ByVal oItem As SylaDor.SequenceItem)
        doc.ActiveItem = oItem
        pi.ExecuteCommandID(-32940)

    End Sub

    ''' <summary>
    ''' Iso1, HideShowProbe, ZoomFull, HideShowCMM and HideShowHead each run a single fixed command
    ''' ID through pi.
    ''' </summary>
    Public Sub Iso1()
        pi.ExecuteCommandID(-30106)
    End Sub
    Public Sub HideShowProbe()
        pi.ExecuteCommandID(36802)
    End Sub
    ''' <summary>
    ''' Text with "e" or "E" after its first character goes through Decimal.TryParse with the invariant
    ''' culture and exponent allowed. Other text is read with the invariant culture, so "1.25" gives 1.25. Any failure
    ''' returns 0 rather than throwing, so a bad field becomes a zero coordinate.
    ''' </summary>
    Public Function dblConvert(ByVal s As String) As Double
        Dim DBL As Double = 0

        ' InStr with text comparison matches "e" or "E", and ">1" means it is not the first
        ' character. For example, "1.5e-3" gives 0.0015, while "e5" goes to the plain path.
        If InStr(1, s, "e", CompareMethod.Text) > 1 Then
            Dim decimalVal As Decimal = 0
            Dim value As String = s
            Decimal.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, decimalVal)
            DBL = decimalVal
        Else
            Try
                ' The plain path goes through Decimal, so text beyond Decimal's range also ends in
                ' the catch and returns 0.
                DBL = Convert.ToDouble(Convert.ToDecimal(s, CultureInfo.InvariantCulture))
            Catch

            End Try
           
        End If
        
        Return DBL
    End Function
    ''' <summary>
    ''' The new CNC surface-point group is kept in oInspGroup; AddPoints then blocks until the user
    ''' finishes picking.
    ''' </summary>
    Public Sub CreateInspGroupInteractively(ByVal sGroupName As String)
        oInspGroup = doc.SequenceItems.AddGroup(PWI_GroupType.pwi_grp_SurfPointsCNC)
        oInspGroup.Name = sGroupName
        AddPoints(oInspGroup)
        System.GC.Collect()

    End Sub
    ''' <summary>
    ''' Spins until SylaDor disables the feature tab, with no timeout, blocking the calling
    ''' thread; the tab is enabled again afterwards.
    ''' </summary>
    Public Function AddPoints(ByVal oInspGroup As SylaDor.SurfaceGroup) As SylaDor.FeatureTab
        doc.ActiveItem = oInspGroup

        Dim oFT As SylaDor.FeatureTab
        oFT = doc.FeatureTab
        oFT.Enabled = True
        ' Command 1022 starts the interactive step on the active group; the loop below waits for
        ' SylaDor to disable the tab.
        oFT.Execute(1022)
        Do While oFT.Enabled = True

        Loop
        oFT.Enabled = True
        Return oFT
    End Function
    ''' <summary>
    ''' True if any item name contains "FORM"; the match is case-sensitive, so "Form" does not
    ''' count.
    ''' </summary>
    Public Function IsThereA_FORM_item() As Boolean
        Dim bFormItem As Boolean = False
        For Each o1 As SylaDor.SequenceItem In doc.SequenceItems
            If InStr(o1.Name, "FORM") > 0 Then bFormItem = True
        Next
        Return bFormItem
    End Function
    ''' <summary>
    ''' Adds approach, retract and search distances from the simulator's CMM parameters to the path,
    ''' then adds five moves per point. First a rapid above the approach point at
    ''' frmElectrodeInspection.dblPPathSafeZ. Then a rapid down to the approach point and a measure
    ''' move to the probe-centre contact, reached by moving against the outer-material direction.
    ''' The last two moves are the retract and a rapid up to dblSafePlane.
    ''' </summary>
    Private Function PopulateProbePath(ByVal oCMMPoints As PWIMATHBOXLib.CMMPoints, ByVal oPP As PROBEPATHLIB.ProbePath) As PROBEPATHLIB.ProbePath
        dblSafePlane = dSafeZ

        Dim firstPosSaf As PWIMATHBOXLib.Point3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20A-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Point")
        Dim dblMaxZ As Double = doc.CADFiles(1).BoundingBox.MaxPoint.Z
        ' Example: dSafeZ 12 and a CAD maximum Z of 35 put the exit plane at 47.
        dblSafePlane = dSafeZ + dblMaxZ
        Dim sUnits As String = ""

        If doc.Units = PWIMATHBOXLib.PWI_Units.units_MILLIMETRES Then
            sUnits = "mm"
        Else
            sUnits = "inches"
        End If
        Dim oSafePlane As PWIMATHBOXLib.Vector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20C-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Vector3D")
        oSafePlane.SetCoordinates(0, 0, 1)
        ' All three offsets below add the probe radius so distances are measured from the probe
        ' surface, not its centre.
        Dim dblRadius As Double = oCMMPoints.ProbeDiameter / 2 'tool radius used as offset
        Dim oNewCMMPoint As PWIMATHBOXLib.CMMPoint = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E216-E3B1-11D3-A051-0060B057490A"))) ' PWIMathbox.CMMPoint
        Dim oCMMParameters As CMMPARAMETERLib.CMMParameters
        oCMMParameters = CType(doc.Simulator.CMMProtocol, CMMProtocolLib.CMMProtocol_dummy).CMMParameters
        Dim sAPPRCH As Double = CDbl(oCMMParameters("SNSET/APPRCH").Value)
        Dim sRETRCT As Double = CDbl(oCMMParameters("SNSET/RETRCT").Value)
        Dim sSEARCH As Double = CDbl(oCMMParameters("SNSET/SEARCH").Value)
        ' Failures while adding the three parameters are ignored and the points are still added.
        Try
            oPP.ProbingParameters.AddFloatParameter("SNSET/APPRCH", "", sUnits, 1, 1000, sAPPRCH, 0, False, "Distance", "", True)
            oPP.ProbingParameters.AddFloatParameter("SNSET/RETRCT", "", sUnits, 1, 1000, sRETRCT, 0, False, "Distance", "", True)
            oPP.ProbingParameters.AddFloatParameter("SNSET/SEARCH", "", sUnits, 1, 1000, sSEARCH, 0, False, "Distance", "", True)
        Catch
        End Try
        Dim ApproachPositionalItemPosition As PWIMATHBOXLib.Point3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20A-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Point")
        Dim RetractPositionalItemPosition As PWIMATHBOXLib.Point3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20A-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Point")
        Dim SecondMeasurePosition As PWIMATHBOXLib.Point3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20A-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Point")

        For Each oNewCMMPoint In oCMMPoints
            ' Example: probe centre (0,0,0), outer direction (0,0,1), approach 2 and radius 1 give
            ' an approach point at (0,0,3) and a measure target at (0,0,1). A retract of 1 gives
            ' (0,0,2).
            ApproachPositionalItemPosition = TranslatedPoint(oNewCMMPoint.ProbeCenter, oNewCMMPoint.OuterMaterialDirection, sAPPRCH + dblRadius, False)
            RetractPositionalItemPosition = TranslatedPoint(oNewCMMPoint.ProbeCenter, oNewCMMPoint.OuterMaterialDirection, sRETRCT + dblRadius, False)
            SecondMeasurePosition = TranslatedPoint(oNewCMMPoint.ProbeCenter, oNewCMMPoint.OuterMaterialDirection, dblRadius, False)
            ' The entry move uses frmElectrodeInspection.dblPPathSafeZ as the height, while the
            ' final exit move uses dblSafePlane.
            oPP.InsertPositionalItem(ApproachPositionalItemPosition.X, ApproachPositionalItemPosition.Y, frmElectrodeInspection.dblPPathSafeZ, PROBEPATHLIB.ProbePositionalItemType.ppit_RAPID_MOVE_TO, PROBEPATHLIB.ProbePositionalCoordType.ppct_ABSOLUTE).DefinitionType = PROBEPATHLIB.ItemDefinitionType.idt_AUTO_SAFEPLANEIN
            oPP.InsertPositionalItem(ApproachPositionalItemPosition.X, ApproachPositionalItemPosition.Y, ApproachPositionalItemPosition.Z, PROBEPATHLIB.ProbePositionalItemType.ppit_RAPID_MOVE_TO, PROBEPATHLIB.ProbePositionalCoordType.ppct_ABSOLUTE).DefinitionType = PROBEPATHLIB.ItemDefinitionType.idt_AUTO_APPROACH
            oPP.InsertCompositeMeasureMove(SecondMeasurePosition.X, SecondMeasurePosition.Y, SecondMeasurePosition.Z, -oNewCMMPoint.OuterMaterialDirection.I, -oNewCMMPoint.OuterMaterialDirection.J, -oNewCMMPoint.OuterMaterialDirection.K).DefinitionType = PROBEPATHLIB.ItemDefinitionType.idt_AUTO_MEASURE
            oPP.InsertPositionalItem(RetractPositionalItemPosition.X, RetractPositionalItemPosition.Y, RetractPositionalItemPosition.Z, PROBEPATHLIB.ProbePositionalItemType.ppit_RAPID_MOVE_TO, PROBEPATHLIB.ProbePositionalCoordType.ppct_ABSOLUTE).DefinitionType = PROBEPATHLIB.ItemDefinitionType.idt_AUTO_RETRACT
            oPP.InsertPositionalItem(RetractPositionalItemPosition.X, RetractPositionalItemPosition.Y, dblSafePlane, PROBEPATHLIB.ProbePositionalItemType.ppit_RAPID_MOVE_TO, PROBEPATHLIB.ProbePositionalCoordType.ppct_ABSOLUTE).DefinitionType = PROBEPATHLIB.ItemDefinitionType.idt_AUTO_SAFEPLANEOUT
        Next
        Return oPP
    End Function

    ''' <summary>
    ''' Works on a copy, so the input point is unchanged; the result is point + distance ×
    ''' direction, negated when bReverse is set. For example, (1,2,3) along (0,0,1) by 5 gives
    ''' (1,2,8), or (1,2,-2) when reversed.
    ''' </summary>
    Private Function TranslatedPoint(ByVal point As PWIMATHBOXLib.Point3D, ByVal along_unitvector As PWIMATHBOXLib.Vector3D, ByVal distance As Double, ByVal bReverse As Boolean) As PWIMATHBOXLib.Point3D

        Dim oPoint1 As PWIMATHBOXLib.Point3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20A-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Point")
        oPoint1 = CopyPoint(point)
        Dim OrientationDirection As Double = 1
        If bReverse = True Then OrientationDirection = -1
        oPoint1.X = oPoint1.X + distance * along_unitvector.I * OrientationDirection
        oPoint1.Y = oPoint1.Y + distance * along_unitvector.J * OrientationDirection
        oPoint1.Z = oPoint1.Z + distance * along_unitvector.K * OrientationDirection
        Return oPoint1
    End Function

    ''' <summary>
    ''' Returns a new point object with the same coordinates, created by ProgID.
    ''' </summary>
    Private Function CopyPoint(ByVal point As PWIMATHBOXLib.Point3D) As PWIMATHBOXLib.Point3D

        Dim oPoint As PWIMATHBOXLib.Point3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20A-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Point")
        Dim oPoint1 As PWIMATHBOXLib.Point3D = CreateObject("PWIMathBox.Point")

        oPoint1.SetCoordinates(point.X, point.Y, point.Z)
        Return oPoint1
    End Function

    ''' <summary>
    ''' Appends every dynamic point, from 1 to Count, to oCMMPoints as XYZIJK; existing entries in
    ''' oCMMPoints are kept.
    ''' </summary>
    Private Sub DyPoint2CMMPoints(ByVal oCMMPoints As PWIMATHBOXLib.CMMPoints)
        Dim oCMMPoint As PWIMATHBOXLib.CMMPoint = CreateObject("PWIMATHBox.CMMPoint")
        Dim oDyPoint As SylaDor.DynamicPoint
        Dim ct As Integer = 1
        For ct = 1 To doc.DynamicPoints.Count
            oDyPoint = doc.DynamicPoints.Item(ct)
            oCMMPoints.AddXYZIJK(oDyPoint.Point.X, oDyPoint.Point.Y, oDyPoint.Point.Z, oDyPoint.Vector.I, oDyPoint.Vector.J, oDyPoint.Vector.K)
        Next ct
    End Sub
    ''' <summary>
    ''' Two or fewer sequence items count as nothing to export. It stops at the first item with
    ''' probe-path faults; errors from items without CNC paths are ignored.
    ''' </summary>
    Public Sub CreateNCPrograms()

        If doc.SequenceItems.Count <= 2 Then
            MessageBox.Show("No items to export? ")
            Return
        End If
        For Each oitm As SequenceItem In doc.SequenceItems
            Try
                Dim oFaults As PROBEPATHLIB.ProbePathFaults = oitm.CNCProbePathFaults
                If Not oFaults Is Nothing Then
                    If oFaults.Items.Count > 0 Then
                        MsgBox("There are probepath faults", vbOKOnly)
                        Exit Sub

                    End If
                End If
            Catch ex As Exception

            End Try

        Next


    End Sub
    Public Property ToolName() As String
        Set(ByVal value As String)
            ProbeToolName = value
        End Set
        Get
            Return ProbeToolName
        End Get
    End Property
    ''' <summary>
    ''' Starts as "C:\temp" until the caller sets it.
    ''' </summary>
    Public Property ControlNCProgramsPath() As String
        Set(ByVal value As String)
            ControlNCProgramsFolder = value
        End Set
        Get
            Return ControlNCProgramsFolder
        End Get
    End Property
    Public Property OptionFile() As String
        Set(ByVal value As String)
            OMVOptionFile = value
        End Set
        Get
            Return OMVOptionFile
        End Get
    End Property
    Public Property CutFile() As String
        Set(ByVal value As String)
            sCutFile = value
        End Set
        Get
            Return sCutFile
        End Get
    End Property
    Public Property TapeFile() As String
        Set(ByVal value As String)
            sTApe = value
        End Set
        Get
            Return sTApe
        End Get
    End Property
    Public Property PartFolder() As String
        Set(ByVal value As String)
            sThisPartFolder = value
        End Set
        Get
            Return sThisPartFolder
        End Get
    End Property
    Public Property WorkOffset() As String
        Set(ByVal value As String)
            WPCS = value
        End Set
        Get
            Return WPCS

        End Get
    End Property
    ''' <summary>
    ''' MSRResults and ResultsCXM are the input and CL data files LoadResults passes to the
    ''' importer; HTMLReportFileName is the output path for CreateReport.
    ''' </summary>
    Public Property MSRResults() As String
        Set(ByVal value As String)
            sResults = value
        End Set
        Get
            Return sResults
        End Get
    End Property
    Public Property HTMLReportFileName() As String
        Set(ByVal value As String)
            sHTMLReport = value
        End Set
        Get
            Return sHTMLReport
        End Get
    End Property
    Public Property ResultsCXM() As String
        Set(ByVal value As String)
            sResultsCXM = value
        End Set
        Get
            Return sResultsCXM
        End Get
    End Property
    Public Sub ZoomFull()
        pi.ExecuteCommandID(-30304)
    End Sub

    ''' <summary>
    ''' Returns Nothing unless oAlnmt1 is a best-fit item, including when reading its interface type
    ''' throws. The second item is taken as a best fit, or, if that assignment throws, as a
    ''' user-defined alignment. For electrodes, the best fit goes in link 2 and the other item in
    ''' link 1, which is also the local frame; otherwise the links are swapped. The delta is
    ''' evaluated on the active measure.
    ''' </summary>
    Public Function CreateDeltaTransformation_Form_BF(ByVal oAlnmt1 As SequenceItem, ByVal oAlnmt2 As SequenceItem) As PWIMATHBOXLib.Transform
        Dim oDeltaTransformation As PWIMATHBOXLib.Transform = Nothing
        Dim o1, o2 As SylaDor.IBestFitItem
        Dim o3 As SylaDor.IAlignmentUserDefined
        Try
        If oAlnmt1.InterfaceType <> PWI_SequenceItemInterfaceType.pwi_sq_IBestFitItem Then Return oDeltaTransformation
        Catch ex As Exception
            Return oDeltaTransformation
        End Try
        o1 = Nothing
        o2 = Nothing
        o3 = Nothing
        o1 = oAlnmt1
        ' Relies on the interface assignment throwing when oAlnmt2 lacks the best-fit interface;
        ' o3 then takes it as a user-defined alignment.
        Try
            o2 = oAlnmt2
        Catch ex As Exception
            o3 = oAlnmt2
        End Try
        Dim oDeltatransform_local As AlignmentsDeltaTransform = doc.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_DeltaTransform_)

        If frmElectrodeInspection.gIsElectrode = True Then
            ' Features(1) is the first feature of each linked item; the inner Try falls back to o3
            ' when o2 is Nothing or has no such feature.
            oDeltatransform_local.LinkAlignment2.Feature = o1.Features(1)
            Try
                oDeltatransform_local.LinkAlignment1.Feature = o2.Features(1)
            Catch ex As Exception
                oDeltatransform_local.LinkAlignment1.Feature = o3.Features(1)
            End Try
            oDeltatransform_local.LocalCoordinateSystem = oDeltatransform_local.LinkAlignment1.Feature
        Else
            oDeltatransform_local.LinkAlignment1.Feature = o1.Features(1)
            Try
                oDeltatransform_local.LinkAlignment2.Feature = o2.Features(1)
            Catch ex As Exception
                oDeltatransform_local.LinkAlignment2.Feature = o3.Features(1)
            End Try
            oDeltatransform_local.LocalCoordinateSystem = oDeltatransform_local.LinkAlignment2.Feature
        End If
        oDeltatransform_local.Refresh()
        oDeltaTransformation = oDeltatransform_local.Transform(doc.ActiveMeasure)

        Return oDeltaTransformation
    End Function
    ''' <summary>
    ''' Same linking as CreateDeltaTransformation_Form_BF, but the order depends on the flags. When
    ''' the item is not an electrode, or output is conventional, the best fit goes in link 1. The
    ''' local frame is then set to link 2, except for conventional output, where it is not set. For
    ''' an electrode without conventional output, the best fit goes in link 2 and link 1 is the
    ''' frame.
    ''' </summary>
    Public Function CreateDeltaTransformation(ByVal oAlnmt1 As SequenceItem, ByVal oAlnmt2 As SequenceItem) As PWIMATHBOXLib.Transform
        Dim oDeltaTransformation As PWIMATHBOXLib.Transform = Nothing
        Dim o1, o2 As SylaDor.IBestFitItem
        Dim o3 As SylaDor.IAlignmentUserDefined
        Try
        If oAlnmt1.InterfaceType <> PWI_SequenceItemInterfaceType.pwi_sq_IBestFitItem Then Return oDeltaTransformation
        Catch ex As Exception
            Return oDeltaTransformation
        End Try
        o1 = Nothing
        o2 = Nothing
        o3 = Nothing
        o1 = oAlnmt1
        Try
            o2 = oAlnmt2
        Catch ex As Exception
            o3 = oAlnmt2
        End Try

        Dim oDeltatransform_local As AlignmentsDeltaTransform = doc.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_DeltaTransform_)

        If frmElectrodeInspection.gIsElectrode = False Or frmElectrodeInspection.ConventionalOutput = True Then
            oDeltatransform_local.LinkAlignment1.Feature = o1.Features(1)
            Try
                oDeltatransform_local.LinkAlignment2.Feature = o2.Features(1)
            Catch ex As Exception
                oDeltatransform_local.LinkAlignment2.Feature = o3.Features(1)
            End Try
            If frmElectrodeInspection.ConventionalOutput = False Then oDeltatransform_local.LocalCoordinateSystem = oDeltatransform_local.LinkAlignment2.Feature
        Else
            oDeltatransform_local.LinkAlignment2.Feature = o1.Features(1)
            Try
                oDeltatransform_local.LinkAlignment1.Feature = o2.Features(1)
            Catch ex As Exception
                oDeltatransform_local.LinkAlignment1.Feature = o3.Features(1)
            End Try
            oDeltatransform_local.LocalCoordinateSystem = oDeltatransform_local.LinkAlignment1.Feature
        End If
        oDeltatransform_local.Refresh()

        oDeltaTransformation = oDeltatransform_local.Transform(doc.ActiveMeasure)

        Return oDeltaTransformation
    End Function
    ''' <summary>
    ''' Uses the first best-fit item and requires the 2D method, otherwise it shows a message and
    ''' returns False. An unmeasured fit also returns False. Its delta transform is split into
    ''' angles A, B, C and a translation. Export runs only when A and B are both 0 and the active
    ''' item is a best fit. It writes the .mat file, then an XML file of the same name with ".mat"
    ''' replaced by ".xml", with values rebuilt from each .mat line.
    ''' </summary>
    Public Function BestFitResult(ByVal sFileName As String) As Boolean
        Dim bExported As Boolean = False
        Dim oBestFit As SylaDor.BestFitItem
        Dim o3r As SylaDor.IBestFitResult
        Dim aStr() As String

        Dim oElConvention As New GetAngles
        Dim oTR As PWIMATHBOXLib.Transform = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20E-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Transform")
        Dim sXML As String = Replace(sFileName, ".mat", ".xml")

        Dim A As Double
        Dim B As Double
        Dim C As Double
        Dim tX As Double
        Dim tY As Double
        Dim tZ As Double
        ' If no best fit exists, A and B stay 0, so export then depends only on the active item
        ' being a best fit.
        For Each oitm As SequenceItem In doc.SequenceItems
            If oitm.ItemType = PWI_EntityItemType.pwi_ent_BestFit_ Then
                doc.ActiveItem = oitm


                oBestFit = doc.ActiveItem

                If oBestFit.BestFitMethod <> PWI_BESTFIT_Method.pwibst_BST_2D_BESTFIT Then
                    MessageBox.Show("Wrong BestFit method, use 2D BF. No BestFit result will be exported.")
                    bExported = False
                    Return bExported
                End If

                If IsMeasured(oBestFit) = False Then Return bExported
                o3r = CType(oBestFit, IBestFitItem).Result(doc.ActiveMeasure)
                oTR.CreateCopy(o3r.DeltaTransform)
                oElConvention.AngleFromTransform(oTR, A, B, C)
                tX = oTR.origin.X
                tY = oTR.origin.Y
                tZ = oTR.origin.Z
                Exit For
            End If

        Next

        ' For example, A = 0, B = 0 and C = 1.5 exports, while any nonzero A or B skips the export
        ' and returns False.
        If Not (A <> 0 Or B <> 0) AndAlso doc.ActiveItem.ItemType = PWI_EntityItemType.pwi_ent_BestFit_ Then
            oBestFit = CType(doc.ActiveItem, BestFitItem)
            oBestFit.ExportToFile(doc.ActiveMeasure, sFileName)
            Dim setting As Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            setting.Indent = True
            setting.Encoding = System.Text.Encoding.Default

            Using writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sXML, setting) 'create file
            writer.WriteStartDocument()
            writer.WriteStartElement("OMVElectrodeResult")
            ' The element is named after the .mat file name itself, such as "result.mat", so that
            ' name must be a valid XML name.
            writer.WriteStartElement(Path.GetFileName(sFileName))

            Using reader As New StreamReader(sFileName)
            Do While Not reader.EndOfStream

                aStr = Split(Trim(reader.ReadLine), " ")
                ' A line starting "R Z", "R X" or "R Y" writes element RZ, RX or RY with C, A or
                ' B. A line starting "T" writes the three translation values separated by spaces.
                ' Other lines are skipped.
                Select Case aStr(0)
                    Case "R"
                        Select Case aStr(1)
                            Case "Z"
                                ' The format has one integer digit and a three-digit exponent, so
                                ' 12.5 is written as "1.25e001".
                                writer.WriteElementString(aStr(0) & aStr(1), C.ToString("0.################e000"))
                            Case "X"
                                writer.WriteElementString(aStr(0) & aStr(1), A.ToString("0.################e000"))
                            Case "Y"
                                writer.WriteElementString(aStr(0) & aStr(1), B.ToString("0.################e000"))
                        End Select

                    Case "T"
                        writer.WriteElementString(aStr(0), tX.ToString("0.################e000") & " " & tY.ToString("0.################e000") & " " & tZ.ToString("0.################e000"))
                End Select
            Loop
            reader.Close()
            End Using

            writer.WriteEndElement()
            writer.WriteEndElement()
            writer.WriteEndDocument()

            writer.Close()
            End Using
            bExported = True
        End If
        Return bExported
    End Function
    Private Function WriteBFLimitsXML(ByVal sFileName As String) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' The reader file is looked for two folders above the SylaDor path. MSRResults and
    ''' ResultsCXM must be set first.
    ''' </summary>
    Public Sub LoadResults()
        doc = pi.ActiveDocument
        Dim oImp As OMVLINKLIBLib.OMVImporter
        oImp = pi.CreateLocalObject("OMVLINKLib.OMVImporter")
        Dim sReaderFile As String = ""
        If File.Exists(pi.path & "\..\..\file\omvreaders\reader_psfixture.rsf") Then
            sReaderFile = pi.path & "\..\..\file\omvreaders\reader_psfixture.rsf"
        Else
            MessageBox.Show("Reader file not found")
            Return
        End If

        ' The importer is bound to the active document and measure before Setup, and the input and
        ' CL data paths come from MSRResults and ResultsCXM.
        oImp.Document = doc
        oImp.Measure = doc.ActiveMeasure
        oImp.Setup(sReaderFile, OMVLINKLIBLib.OMVDataSourceType.OMV_DATASOURCE_FILE)
        oImp.Configuration.InputFileName = sResults
        oImp.Configuration.CLDATAFile = sResultsCXM
        Try

            oImp.Run()

            ' Polls the importer state with no delay or timeout until it reports not running.
            Do While oImp.State <> OMVLINKLIBLib.OMVState.OMV_NOT_RUNNING

            Loop
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            MessageBox.Show("No results have been loaded")
        End Try

    End Sub
    ''' <summary>
    ''' Adds a translation-only best fit that may move only in Z, with tolerances 0 to 0.9. It is
    ''' linked to the group's first feature, placed just after the group and named "BestFit " plus
    ''' the group name. The direction argument is not read.
    ''' </summary>
    Private Sub CreateTranslationOnlyBesttFitAtGivenDirectionAndLinkAGroup(ByVal oInspGroup As SylaDor.SurfaceGroup, ByVal oUnitVDirection As PWIMATHBOXLib.UnitVector3D)
  
        Dim oBestFit As SylaDor.BestFitItem = CType(doc.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_BestFit_), BestFitItem)
        oBestFit.BestFitMethod = PWI_BESTFIT_Method.pwibst_TRANSLATION_ONLY
        oBestFit.FittingType = SylaDor.BESTFIT_FITTING_TYPE.BFT_BESTFIT
        oBestFit.AllowTX = False
        oBestFit.AllowTY = False
        oBestFit.AllowTZ = True
        oBestFit.LowerTolerance = 0
        oBestFit.UpperTolerance = 0.9

        oBestFit.LinkElements.Add(oInspGroup.Features(1))

        CType(oBestFit, IBestFitItem).Move(oInspGroup.Index() + 1)
        oBestFit.Name = "BestFit " & oInspGroup.Name
        oBestFit.Refresh()
    End Sub
    ''' <summary>
    ''' Delegates to MathToolbox.AngleVector; the CheckVectorIn*_angle helpers call it with a unit
    ''' axis.
    ''' </summary>
    Private Function AngleBetweenTwoVectors(ByVal oUnitV1 As PWIMATHBOXLib.UnitVector3D, ByVal oUnitV2 As PWIMATHBOXLib.UnitVector3D) As Double
        Dim omb As PWIMATHBOXLib.MathToolbox = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E210-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.MathToolbox")
        Return omb.AngleVector(oUnitV1, oUnitV2)
    End Function
    Private Sub SplitFORMGroupIn2coordAndMachiningDirection(ByVal oInspGroup As SylaDor.SurfaceGroup)
    End Sub
    ''' <summary>
    ''' Same placement and naming as the translation-only variant, but with a full best fit and the
    ''' caller's fitting type.
    ''' </summary>
    Private Sub CreateTranslationAndRotationBestFitAndLinkAGroup(ByVal oInspGroup As SylaDor.SurfaceGroup, ByVal fittingAlgorythm As SylaDor.BESTFIT_FITTING_TYPE)

        Dim oBestFit As SylaDor.BestFitItem = CType(doc.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_BestFit_), BestFitItem)
        oBestFit.BestFitMethod = PWI_BESTFIT_Method.pwibst_BST_FULL_BESTFIT
        oBestFit.FittingType = fittingAlgorythm
        oBestFit.LinkElements.Add(oInspGroup.Features(1))
        CType(oBestFit, IBestFitItem).Move(oInspGroup.Index() + 1)
        oBestFit.Name = "BestFit " & oInspGroup.Name
        oBestFit.Refresh()
    End Sub
    ''' <summary>
    ''' Scans every item and keeps the last match of each kind. oSeq0 matches "FRAME" or "Offset 0".
    ''' oSeq1 matches a name ending in a space plus two or more non-space characters, or containing
    ''' "FORM". oSeq2 matches a name ending in a space and one capital letter. Matching starts at
    ''' character index 1. For example, "FORM 0.1" sets oSeq1 and "Group A" sets oSeq2. The pairs
    ''' are then passed to CheckAndSwapItemsPlaces, which moves only when the first item is named
    ''' exactly "FORM".
    ''' </summary>
    Public Sub ReorderInspGroupsBeforeBF()

        Dim oSrchStringFRAME As String = "FRAME|Offset 0"

        Dim sSearch As Regex = New Regex(oSrchStringFRAME)
        Dim Matches As Match

        Dim oSrchStringFORM As String = "\s\S\S+$|FORM"
        Dim sSearch1 As Regex = New Regex(oSrchStringFORM)
        Dim Matches1 As Match

        Dim oSrchStringFORMBerif As String = "\s[A-Z]$"
        Dim sSearch2 As Regex = New Regex(oSrchStringFORMBerif)
        Dim Matches2 As Match
        Dim oSeq0, oSeq1, oSeq2 As SylaDor.SequenceItem
        oSeq0 = Nothing
        oSeq1 = Nothing
        oSeq2 = Nothing
        For Each o1 As SylaDor.SequenceItem In doc.SequenceItems
            For Each Matches In sSearch.Matches(o1.Name, 1)
                oSeq0 = doc.SequenceItems(o1.Name)
            Next
            ' The InStr checks repeat the first pattern without the start-index offset, so a name
            ' beginning with "FRAME" also counts.
            If InStr(o1.Name, "FRAME") > 0 Then oSeq0 = o1
            If InStr(o1.Name, "Offset 0") > 0 Then oSeq0 = o1
            For Each Matches1 In sSearch1.Matches(o1.Name, 1)
                oSeq1 = doc.SequenceItems(o1.Name)
            Next
            For Each Matches2 In sSearch2.Matches(o1.Name, 1)
                oSeq2 = doc.SequenceItems(o1.Name)
            Next
        Next

        CheckAndSwapItemsPlaces(oSeq1, oSeq2)
        CheckAndSwapItemsPlaces(oSeq0, oSeq1)
    End Sub
    ''' <summary>
    ''' The plane axis comes from a fresh (0,0,1) vector created here, so the direction passed in
    ''' does not affect the axis. The fit allows in-plane translation, links the group's first
    ''' feature, and is placed after the group as "BestFit " plus the group name.
    ''' </summary>
    Private Sub Create2dBestFitAtGivenDirectionAndLinkAGroup(ByVal oInspGroup As SylaDor.SurfaceGroup, ByVal oUnitVDirection As PWIMATHBOXLib.UnitVector3D)
        oUnitVDirection = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.UnitVector3D")
        oUnitVDirection.SetCoordinates(0, 0, 1)
        Dim oBestFit_2d As SylaDor.BestFitItem = CType(doc.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_BestFit_), BestFitItem)
        oBestFit_2d.BestFitMethod = PWI_BESTFIT_Method.pwibst_BST_2D_BESTFIT
        oBestFit_2d.FittingType = SylaDor.BESTFIT_FITTING_TYPE.BFT_BESTFIT
        oBestFit_2d.LockPlaneTranslation = False
        oBestFit_2d.FixedPlaneAxis.ExplicitDefinition.SetCoordinates(oUnitVDirection.I, oUnitVDirection.J, oUnitVDirection.K)
        oBestFit_2d.LinkElements.Add(oInspGroup.Features(1))

        CType(oBestFit_2d, IBestFitItem).Move(oInspGroup.Index() + 1)
        oBestFit_2d.Name = "BestFit " & oInspGroup.Name
        oBestFit_2d.Refresh()
    End Sub

    Public Sub HideShowCMM()
        pi.ExecuteCommandID(36800)
    End Sub
    Public Sub HideShowHead()
        pi.ExecuteCommandID(36801)
    End Sub
    ''' <summary>
    ''' Reorders groups first, then uses the last user-defined alignment as the part location, or
    ''' creates "PART LOCATION" at position 4. For "GF", each CNC group gets its own 2D best fit.
    ''' For other flavours, one 2D best fit with a fixed Z axis links groups chosen by sBFItems, and
    ''' a delta transformation is created against the part location or active alignment.
    ''' </summary>
    Public Function CreateBestFit(ByVal sBFItems As String) As Boolean
        doc.ActiveGroup = Nothing
        Dim ObestFIt As SylaDor.BestFitItem = Nothing
        Dim oTRSTART As PWIMATHBOXLib.Transform = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20E-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Transform")
        ReorderInspGroupsBeforeBF()
        Dim bEntity As Boolean = False
        Dim oPartLocation As SylaDor.AlignmentItem = Nothing
        For Each oItm As SylaDor.SequenceItem In doc.SequenceItems
            If oItm.ItemType = PWI_EntityItemType.pwi_alg_UserDefined_ Then
                oPartLocation = oItm
            End If
        Next
        If oPartLocation Is Nothing Then
            oPartLocation = doc.SequenceItems.AddAlignment(PWI_AlignmentType.pwi_alg_UserDefined)
            CType(oPartLocation, ISequenceItem).Move(4)
            oPartLocation.Name = "PART LOCATION"
            oPartLocation.Refresh()
        End If
        Dim oPG As SylaDor.SurfaceGroup = Nothing
        If frmMain_PWIOnly.ElectrodeFlavour = "GF" Then

            ' For electrodes, a RealSparkGap action goes right after each group whose name
            ' contains "FORM"; best fits are added while iterating, so the indexes come from the
            ' current positions.
            For Each o As SylaDor.SequenceItem In doc.SequenceItems
                If o.ItemType = PWI_EntityItemType.pwi_grp_SurfPointsCNC_ Then
                    oPG = o
                    Create2dBestFitAtGivenDirectionAndLinkAGroup(oPG, vBurnDirection)
                    If InStr(o.Name, "FORM") > 0 Then
                        Dim iIndex As Integer = CType(o, ISequenceItem).Index() + 1
                        If frmElectrodeInspection.gIsElectrode = True Then
                            CreateCustomActionItem("RealSparkGap", "//PIRealSparkGap.dll.RealSparkGap", iIndex)
                        End If
                    End If
                End If
            Next
  
            ' The last best fit in the sequence is used for the delta against "Chuck + Robot", or
            ' against "CHUCK" when the first lookup gives Nothing; a Nothing delta returns False.
            Dim oBstFtFORM As SylaDor.SequenceItem = Nothing
            For Each o1 As SylaDor.SequenceItem In doc.SequenceItems
                If o1.ItemType = PWI_EntityItemType.pwi_ent_BestFit_ Then
                    oBstFtFORM = o1
                End If
            Next
            Dim oPart As SylaDor.SequenceItem
            oPart = CType(doc.SequenceItems("Chuck + Robot"), SequenceItem)
            If oPart Is Nothing Then oPart = doc.SequenceItems("CHUCK")
            Dim oDeltaTransformation As PWIMATHBOXLib.Transform = Nothing
            oDeltaTransformation = CreateDeltaTransformation(oBstFtFORM, oPart)
            If oDeltaTransformation Is Nothing Then
                Return bEntity
            End If
            ' The NC export action is appended only for ULTIMATE_OMV; the results action is
            ' appended for every product.
            If pi.ProductType = lcnProductType.lcnPRODUCT_TYPE_ULTIMATE_OMV Then CreateCustomActionItem("ExportNCProgram", "//PIRealSparkGap.dll.ExportNCProgram", doc.SequenceItems.Count + 1)
            CreateCustomActionItem("Results", "//PIRealSparkGap.dll.ExportResults", doc.SequenceItems.Count + 1)
            bEntity = True
        Else

            ObestFIt = CType(doc.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_BestFit_), BestFitItem)
            ObestFIt.BestFitMethod = PWI_BESTFIT_Method.pwibst_BST_2D_BESTFIT
            ObestFIt.FittingType = SylaDor.BESTFIT_FITTING_TYPE.BFT_BESTFIT

            ' Only the field gets this default; the best fit's axis is set to (0,0,1) on the next
            ' lines either way.
            If vBurnDirection Is Nothing Then
                vBurnDirection = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.UnitVector3D")
                vBurnDirection.SetCoordinates(0, 0, 1)
            End If
            ObestFIt.FixedPlaneAxis.type = SylaDor.PWI_ParameterEXType.pvex_EXPLICITLY_DEFINED
            ObestFIt.FixedPlaneAxis.ExplicitDefinition.SetCoordinates(0, 0, 1)
            Dim oPG2_ As SylaDor.SurfaceGroup = Nothing
            For Each o As SylaDor.SequenceItem In doc.SequenceItems
                If o.ItemType = PWI_EntityItemType.pwi_grp_SurfPointsCNC_ Then
                    oPG2_ = o
                    ' "0" links groups with zero surface offset, "<0" links any nonzero offset
                    ' (positive too), and "All" links every CNC group. Any other value links none.
                    ' The fit is refreshed on every loop pass, for every item.
                    Select Case sBFItems
                        Case "0"
                            If oPG2_.SurfaceOffset() <> 0 Then Exit Select
                            ObestFIt.LinkElements.Add(oPG2_.Features(1))
                        Case "<0"
                            If oPG2_.SurfaceOffset = 0 Then Exit Select
                            ObestFIt.LinkElements.Add(oPG2_.Features(1))
                        Case "All"
                            ObestFIt.LinkElements.Add(oPG2_.Features(1))
                    End Select
                End If
                ObestFIt.NotifyContentsChange()
                ObestFIt.Refresh()

            Next

            Select Case frmMain_PWIOnly.ElectrodeFlavour

                Case "Offset"
                    Dim oUserPartLocation As SylaDor.IAlignmentUserDefined
                    ' For "Offset" the fourth sequence item is taken as the part location, which
                    ' matches where a newly created "PART LOCATION" is moved.
                    oUserPartLocation = doc.SequenceItems.Item(4)
                    CreateDeltaTransformation_Form_BF(ObestFIt, oUserPartLocation)
                Case Else
                    CreateDeltaTransformation_Form_BF(ObestFIt, doc.ActiveMeasure.ActiveAlignment)
            End Select
            If ObestFIt Is Nothing = False Then bEntity = True
            
        End If
        Return bEntity
    End Function
    ''' <summary>
    ''' Parses the file with XmlReader and closes it, so a missing or malformed file throws to the
    ''' caller.
    ''' </summary>
    Public Sub LoadBFLimitsFromConfigArea(ByVal sBFLimitsXMLFile As String)

        Dim reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(sBFLimitsXMLFile)
        Dim oXdocument = XDocument.Load(reader)
        reader.Close()

    End Sub
    ''' <summary>
    ''' Sets the value of every report variable whose name equals sName exactly; with no match
    ''' nothing changes.
    ''' </summary>
    Public Sub EditReportVariable(ByVal sName As String, ByVal sValue As String)
        Dim oRptVar As SylaDor.ReportVariable
        For Each oRptVar In doc.ReportVariables
            If oRptVar.Name = sName Then oRptVar.Value = sValue
        Next
    End Sub
    ''' <summary>
    ''' Adds a named user-defined alignment. For "Rotation ROBOT" on an electrode without
    ''' conventional output, it fills in a rotation about the axis named by RobotRotationAxis ("Z",
    ''' "X" or "Y") by RobotRotationAngle. Any other axis value leaves the vector unset. "Rotation
    ''' ROBOT" and "Electrode Z Offset" are then made active and command 35008 is run on them.
    ''' </summary>
    Public Function CreateUserDefinedAlignment(ByVal sName As String) As SylaDor.AlignmentUserDefined
        Dim oAlignment As SylaDor.AlignmentUserDefined = CType(doc.SequenceItems.AddAlignment(PWI_AlignmentType.pwi_alg_UserDefined), SylaDor.AlignmentUserDefined)
        oAlignment.Name = sName
        If sName = "Rotation ROBOT" Then
            If frmElectrodeInspection.gIsElectrode = True And frmElectrodeInspection.ConventionalOutput = False Then
                Dim uVRobotAxis As PWIMATHBOXLib.UnitVector3D = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.UnitVector3D")
            Dim dRObotAngle As Double
            Dim TRrobot As PWIMATHBOXLib.Transform
                Select Case frmElectrodeInspection.RobotRotationAxis
                    Case "Z"
                        uVRobotAxis.SetCoordinates(0, 0, 1)
                    Case "X"
                        uVRobotAxis.SetCoordinates(1, 0, 0)
                    Case "Y"
                        uVRobotAxis.SetCoordinates(0, 1, 0)
                End Select
                dRObotAngle = frmElectrodeInspection.RobotRotationAngle
                TRrobot = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20E-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Transform")
                TRrobot.CreateRotation(uVRobotAxis, dRObotAngle)
                oAlignment.ParameterTransformation.matrix.Transform.CreateCopy(TRrobot)
                oAlignment.Refresh()
                oAlignment.NotifyContentsChange()
            End If
            doc.ActiveItem = oAlignment
            pi.ExecuteCommandID(35008)
        End If
        If sName = "Electrode Z Offset" Then
            doc.ActiveItem = oAlignment
            pi.ExecuteCommandID(35008)
        End If
        oAlignment.Refresh()
        Return oAlignment
    End Function
    ''' <summary>
    ''' Returns a new, unset transform when the file is missing or loading fails (after a message).
    ''' On success it returns a copy of the loaded matrix, taken before the alignment is refreshed.
    ''' </summary>
    Public Function LoadAlignment(ByVal oUserDefinedAlignment As SylaDor.AlignmentUserDefined, ByVal sAlignment As String, ByVal sCompany As String) As PWIMATHBOXLib.Transform
        Dim oTR As PWIMATHBOXLib.Transform = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("D3F1E20E-E3B1-11D3-A051-0060B057490A"))) ' CreateCOMObjec t("PWIMathbox.Transform")
        If File.Exists(sAlignment) = False Then Return oTR
        Try
            oUserDefinedAlignment.ParameterTransformation.matrix.Load(sAlignment)
            oTR.CreateCopy(oUserDefinedAlignment.ParameterTransformation.matrix.Transform)
            oUserDefinedAlignment.Refresh()
            oUserDefinedAlignment.NotifyContentsChange()
            Return oTR
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Return oTR
    End Function
    ''' <summary>
    ''' Appends a CAD view report item at the end of the sequence.
    ''' </summary>
    Public Sub CreateCADViewReportItem()
        Dim oCdVRpt As SylaDor.CADViewReportItem = CType(doc.SequenceItems.AddItem(PWI_EntityItemType.pwi_ent_CADViewReport_), SylaDor.CADViewReportItem)

    End Sub
    ''' <summary>
    ''' Rebinds doc, writes the report to HTMLReportFileName for the active measure (read late-bound
    ''' through pi), then opens the file with its default handler.
    ''' </summary>
    Public Sub CreateReport()
        pi.Visible = True

        doc = pi.ActiveDocument

        If doc.FullPathName = "" Then
        End If

        pi.ActiveDocument.CreateReport(sHTMLReport, CObj(pi).ActiveMeasure)
        System.Diagnostics.Process.Start(sHTMLReport)
    End Sub
    ''' <summary>
    ''' Rebinds doc to the active document and returns True as soon as any item has the alignment
    ''' interface; an empty sequence gives False.
    ''' </summary>
    Public Function CheckForAlignment(ByVal sAlignment As String) As Boolean

        Dim bAlgExists As Boolean = False
        doc = pi.ActiveDocument
        Dim ExistingItem As ISequenceItem
        For Each ExistingItem In doc.SequenceItems
            If ExistingItem.InterfaceType = PWI_SequenceItemInterfaceType.pwi_sq_IAlignmentItem Then
                bAlgExists = True
                Exit For
            Else
                bAlgExists = False
            End If
        Next
        Return bAlgExists
    End Function
    ''' <summary>
    ''' Rebinds doc and returns False if any item's result on the active measure is FAILED; an empty
    ''' sequence gives True.
    ''' </summary>
    Public Function CheckResultsOK() As Boolean
        Dim bResultsOK As Boolean = True
        doc = pi.ActiveDocument
        Dim ExistingItem As SylaDor.SequenceItem
        For Each ExistingItem In doc.SequenceItems
            If ExistingItem.ResultState(doc.ActiveMeasure) = PWI_MeasureState.pwi_ms_FAILED Then
                bResultsOK = False
            End If
        Next
        Return bResultsOK
    End Function

    ''' <summary>
    ''' Treats a measure-date year other than 1900 as measured, the same rule used for alignment
    ''' dates above.
    ''' </summary>
    Private Function IsMeasured(ByVal o As SylaDor.SequenceItem) As Boolean
        Dim b As Boolean = False
        If Year(o.MeasureDate(doc.ActiveMeasure)) <> "1900" Then b = True
        Return b
    End Function

    
End Class
