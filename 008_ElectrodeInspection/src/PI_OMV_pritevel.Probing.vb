Imports SylaDor

''' <summary>
''' The probe-path building of PI_OMV_pritevel: a CNC inspection group from the document's dynamic
''' points, the transformed copy of a CNC group, and the group's probing strategy.
''' </summary>
Partial Public Class PI_OMV_pritevel

    ''' <summary>
    ''' Makes a CNC surface group of the dynamic points: its surface offset is dOffset and its name
    ''' sName, or "Offset &lt;dOffset&gt;" when sName is empty (so a zero offset group reads as
    ''' "Offset 0", which ReorderInspGroupsBeforeBF keeps first). Returns False when there are no
    ''' dynamic points.
    ''' </summary>
    Public Function CreatePPath(ByVal dOffset As Double, ByVal sName As String) As Boolean
        If doc.DynamicPoints.Count = 0 Then Return False
        Dim oCNCGroup As SylaDor.SurfaceGroup = CType(doc.SequenceItems.AddGroup(PWI_GroupType.pwi_grp_SurfPointsCNC), SylaDor.SurfaceGroup)
        If sName = "" Then sName = "Offset " & CStr(dOffset)
        oCNCGroup.Name = sName
        oCNCGroup.SurfaceOffset = dOffset
        Dim oCMMPoints As New PWIMATHBOXLib.CMMPoints
        DyPoint2CMMPoints(oCMMPoints)
        Dim oPP As PROBEPATHLIB.ProbePath = Activator.CreateInstance(Type.GetTypeFromCLSID(New Guid("82F0CFD6-EEB5-11D3-A052-0060B057490A"))) ' CreateCOMObjec t("ProbePathLib.ProbePath")
        PopulateProbePath(oCMMPoints, oPP)
        oCNCGroup.CopyAndAttachProbePath(oPP)
        oCNCGroup.UpdateProbePath(doc.ActiveMeasure)
        oCNCGroup.RefreshCNCProbePath()
        oCNCGroup.Refresh()
        Return True
    End Function

    ''' <summary>
    ''' A new CNC group holding the group's probe path moved by oMatrix, through 010's CopyItems.
    ''' </summary>
    Private Sub CreateATransformedCopyOfACNCgroup(ByVal oCNCGroup As SylaDor.ISurfaceGroup, ByVal oMatrix As PWIMATHBOXLib.Transform)
        Global.CopyItems.CopyItems.CreateATransformedCopyOfACNCgroup(doc, oCNCGroup, oMatrix)
    End Sub

    ''' <summary>
    ''' The group named sGroupName gets the Z-axis-safe probing strategy at height dSafeZ; a missing
    ''' group is left alone.
    ''' </summary>
    Public Sub UpdateInspGroupStrategy(ByVal sGroupName As String, ByVal dSafeZ As Double)
        Dim oGroup As SylaDor.SequenceItem = doc.SequenceItems.Item(sGroupName)
        If oGroup Is Nothing Then Exit Sub
        SetItemStrategy(oGroup, dSafeZ, PWI_MethodTemplate.PWI_METHOD_TEMPLATE_ZAXISSAFE)
    End Sub

    ''' <summary>
    ''' A user-defined probing strategy from the template, with the safe height dSafeZ.
    ''' </summary>
    Public Shared Sub SetItemStrategy(ByVal oItem As SylaDor.SequenceItem, ByVal dSafeZ As Double, ByVal eTemplate As PWI_MethodTemplate)
        Dim oParameters As Object = oItem.CNCProbePathParameters()
        oParameters.SetStrategyMethod(PWI_StrategyType.PWI_STRATEGY_USERDEFINED, eTemplate)
        oParameters.SafeZ = dSafeZ
        oItem.Refresh()
    End Sub

    ''' <summary>
    ''' The host's classes that this file names by CLSID. Type.GetTypeFromCLSID with
    ''' Activator.CreateInstance aborts Mono, so inside this class the two names stand for the
    ''' host's own creation by CLSID.
    ''' </summary>
    Private Class Type
        Public Shared Function GetTypeFromCLSID(ByVal clsid As Guid) As Guid
            Return clsid
        End Function
    End Class

    Private Class Activator
        Public Shared Function CreateInstance(ByVal clsid As Guid) As Object
            If clsid = GetType(PROBEPATHLIB.ProbePath).GUID Then Return New PROBEPATHLIB.ProbePath
            If clsid = GetType(SylaDor.Application).GUID Then Return New SylaDor.Application
            Return PWIMATHBOXLib.MathBoxFactory.CreateByClsid(clsid)
        End Function
    End Class

End Class
