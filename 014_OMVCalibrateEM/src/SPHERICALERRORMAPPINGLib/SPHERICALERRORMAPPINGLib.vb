' Embedded COM interop declarations for measured points, point collections, 3D points and unit
' vectors, with only the members the program calls. Each interface binds to its COM type by Guid,
' so a Guid must match the library's exactly.
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace SPHERICALERRORMAPPINGLib

    ''' <summary>
    ''' Same Guid as pwiCOMGeometry.ICMMPoint, so both declarations name one COM interface with
    ''' different member subsets.
    ''' </summary>
    <ComImport, Guid("9A9022C4-FE56-11D3-A054-0060B057490A"), DefaultMember("Value"), TypeIdentifier>
    Public Interface ICMMPoint
        <DispId(0)>
        WriteOnly Property Value() As Object
    End Interface

    <ComImport, Guid("9A9022C5-FE56-11D3-A054-0060B057490A"), TypeIdentifier>
    Public Interface ICMMPoints
        Inherits IEnumerable
        <DispId(0)>
        Default ReadOnly Property Item(ByVal Index As Integer) As ICMMPoint
    End Interface

    <ComImport, DefaultMember("Value"), Guid("1609CF86-4A50-11D2-8410-C0FD0D000000"), TypeIdentifier>
    Public Interface IPoint3D
        ''' <summary>
        ''' The DispId must equal the COM type's dispatch ID for this member.
        ''' </summary>
        <DispId(1610743826)>
        Sub SetCoordinates(ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        <DispId(0)>
        WriteOnly Property Value() As Object
    End Interface

    <ComImport, DefaultMember("Value"), Guid("1609CF87-4A50-11D2-8410-C0FD0D000000"), TypeIdentifier>
    Public Interface IUnitVector3D
        <DispId(1610743818)>
        Sub SetCoordinates(ByVal I As Double, ByVal J As Double, ByVal K As Double)
        <DispId(0)>
        WriteOnly Property Value() As Object
    End Interface
End Namespace
