' Declares embedded COM interop interfaces for items of a sequence: a base item interface that
' reports the item's name, type codes and a state and date for a given measure, a group interface
' that adds its child item collection, and two geometric item interfaces that add feature,
' property and reference link accessors. Strings cross the COM boundary as BSTR, Object arguments
' as VARIANTs and object results as interface pointers. Members that several interfaces declare
' carry the same dispatch IDs, so one member is identified by a single ID whichever of these
' interfaces is used.
Imports SylaDorTube
Imports System.Runtime.InteropServices

Namespace Global.SylaDor
''' <summary>
''' Redeclares Name, Move, Refresh and SetupNominalsFromMeasure with the same dispatch IDs the other
''' item interfaces use; Move takes a new position and two optional VARIANT arguments that a caller
''' may omit.
''' </summary>
<ComImport, _
Guid("00793442-17F5-42E7-A963-E968228DBFF5"), _
TypeIdentifier()> _
Public Interface IPlane_LineVectorItem
	Inherits IGeometricPlaneItem
	'Properties
	<DispId(1610743808)> Property Name As <MarshalAs(UnmanagedType.BStr)> String
	'Methods
	<DispId(1610743842)> Sub Move(<[In]> newPos As Integer, <[In], [Optional], MarshalAs(UnmanagedType.[Struct])> newparentgroup As [Object], <[In], [Optional], MarshalAs(UnmanagedType.[Struct])> measure As [Object])
	<DispId(1610743844)> Sub Refresh()
	<DispId(1610743860)> Sub SetupNominalsFromMeasure(<[In], MarshalAs(UnmanagedType.[Struct])> measure As [Object])
	'Properties
	<DispId(1610874880)> ReadOnly Property FeaturePlane As <MarshalAs(UnmanagedType.Interface)> Feature
	<DispId(1610874881)> ReadOnly Property PropertyNormalVector As <MarshalAs(UnmanagedType.Interface)> PropertyUnitVector3D
	''' <summary>
	''' ReferenceLine and ReferenceVector share their dispatch IDs with ReferenceLine1 and
	''' ReferenceLine2 on the point interface below.
	''' </summary>
	<DispId(1610940417)> ReadOnly Property ReferenceLine As <MarshalAs(UnmanagedType.Interface)> SimpleLink
	<DispId(1610940418)> ReadOnly Property ReferenceVector As <MarshalAs(UnmanagedType.Interface)> SimpleLink
End Interface

<ComImport, _
  Guid("70679B96-BC9E-4A07-B201-F810510034D8"), _
  TypeIdentifier()> _
Public Interface IPoint_Inter2Lines3DItem
	Inherits IGeometricPointItem
	'Properties
	<DispId(1610743808)> Property Name As <MarshalAs(UnmanagedType.BStr)> String
	'Methods
	<DispId(1610743844)> Sub Refresh()
	''' <summary>
	''' A read-only property with a parameter, so every read passes a measure argument as a VARIANT.
	''' </summary>
	<DispId(1610743847)> ReadOnly Property MeasureDate(<[In], MarshalAs(UnmanagedType.[Struct])> measure As [Object]) As Date
	<DispId(1610743860)> Sub SetupNominalsFromMeasure(<[In], MarshalAs(UnmanagedType.[Struct])> measure As [Object])
	'Properties
	<DispId(1610809346)> Property LocalCoordinateSystem As <MarshalAs(UnmanagedType.Interface)> Feature
	<DispId(1610809349)> Property UseNominals As Boolean
	<DispId(1610874880)> ReadOnly Property FeaturePoint As <MarshalAs(UnmanagedType.Interface)> Feature
	<DispId(1610874881)> ReadOnly Property PropertyPoint As <MarshalAs(UnmanagedType.Interface)> PropertyPoint3D
	<DispId(1610940417)> ReadOnly Property ReferenceLine1 As <MarshalAs(UnmanagedType.Interface)> SimpleLink
	<DispId(1610940418)> ReadOnly Property ReferenceLine2 As <MarshalAs(UnmanagedType.Interface)> SimpleLink
End Interface

''' <summary>
''' Adds only SequenceItems, at dispatch ID 256; the name and type members come from ISequenceItem.
''' </summary>
<ComImport, _
 Guid("1609CF71-4A50-11D2-8410-C0FD0D000000"), _
 TypeIdentifier()> _
   Public Interface ISequenceGroup
	Inherits ISequenceItem
	'Properties
	<DispId(256)> ReadOnly Property SequenceItems As <MarshalAs(UnmanagedType.Interface)> SequenceItems
End Interface

<ComImport, _
  Guid("1609CF6E-4A50-11D2-8410-C0FD0D000000"), _
  TypeIdentifier()> _
Public Interface ISequenceItem
	<DispId(1610743808)> Property Name As <MarshalAs(UnmanagedType.BStr)> String
	<DispId(1610743819)> ReadOnly Property MeasureState(<[In], MarshalAs(UnmanagedType.[Struct])> measure As [Object]) As PWI_MeasureState
	<DispId(1610743822)> Function IsA(<[In]> type As PWI_SequenceItemInterfaceType) As Boolean
	<DispId(1610743823)> ReadOnly Property InterfaceType As PWI_SequenceItemInterfaceType
	''' <summary>
	''' Reports the item kind as a PWI_EntityItemType code, whereas IsA and InterfaceType work with
	''' PWI_SequenceItemInterfaceType.
	''' </summary>
	<DispId(1610743825)> ReadOnly Property ItemType As PWI_EntityItemType
	<DispId(1610743847)> ReadOnly Property MeasureDate(<[In], MarshalAs(UnmanagedType.[Struct])> measure As [Object]) As Date
	<DispId(1610743860)> Sub SetupNominalsFromMeasure(<[In], MarshalAs(UnmanagedType.[Struct])> measure As [Object])
End Interface
End Namespace
