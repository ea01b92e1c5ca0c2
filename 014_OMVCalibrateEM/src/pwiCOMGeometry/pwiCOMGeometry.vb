' Embedded COM interop declarations for measured points, their collections, and 3D points and
' vectors. They give read access to coordinates, components and collection size, plus transform
' and copy calls on a collection. Several Guids repeat those in SPHERICALERRORMAPPINGLib, so both
' namespaces bind to the same COM interfaces, each with its own subset of members.
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace pwiCOMGeometry
    <ComImport, Guid("9A9022C4-FE56-11D3-A054-0060B057490A"), DefaultMember("Value"), TypeIdentifier>
    Public Interface ICMMPoint
        ''' <summary>
        ''' Returns a vector object whose I, J and K components can then be read through IVector3D.
        ''' </summary>
        <DispId(1610743810)>
        ReadOnly Property OuterMaterialDirection() As IVector3D
        <DispId(0)>
        WriteOnly Property Value() As Object
    End Interface

    <ComImport, Guid("9A9022C5-FE56-11D3-A054-0060B057490A"), TypeIdentifier>
    Public Interface ICMMPoints
        Inherits IEnumerable
        ''' <summary>
        ''' Default lets a collection be indexed as points(i). The COM object decides which indexes
        ''' are valid, and Count gives the size.
        ''' </summary>
        <DispId(0)>
        Default ReadOnly Property Item(ByVal Index As Integer) As ICMMPoint
        <DispId(1610743810)>
        ReadOnly Property Count() As Integer
        <DispId(1610743815)>
        Property ProbeDiameter() As Double
        <DispId(1610743818)>
        Sub TransformFrom(ByVal transform As ITransform)
        <DispId(1610743820)>
        Sub CopyFrom(ByVal srcCollection As ICMMPoints)
    End Interface

    <ComImport, Guid("1609CF86-4A50-11D2-8410-C0FD0D000000"), DefaultMember("Value"), TypeIdentifier>
    Public Interface IPoint3D
        <DispId(1610743808)>
        Property X() As Double
        <DispId(1610743810)>
        Property Y() As Double
        <DispId(1610743812)>
        Property Z() As Double
        <DispId(1610743826)>
        Sub SetCoordinates(ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        <DispId(0)>
        WriteOnly Property Value() As Object
    End Interface

    ''' <summary>
    ''' Only Value is declared here, so SetCoordinates cannot be called through this namespace's
    ''' unit vector type.
    ''' </summary>
    <ComImport, Guid("1609CF87-4A50-11D2-8410-C0FD0D000000"), DefaultMember("Value"), TypeIdentifier>
    Public Interface IUnitVector3D
        <DispId(0)>
        WriteOnly Property Value() As Object
    End Interface

    <ComImport, DefaultMember("Value"), Guid("D3F1E20B-E3B1-11D3-A051-0060B057490A"), TypeIdentifier>
    Public Interface IVector3D
        <DispId(1610743811)>
        Property I() As Double
        <DispId(1610743812)>
        Property J() As Double
        <DispId(1610743813)>
        Property K() As Double
        <DispId(0)>
        WriteOnly Property Value() As Object
    End Interface

End Namespace
