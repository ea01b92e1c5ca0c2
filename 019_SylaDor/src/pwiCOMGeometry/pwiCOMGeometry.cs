using System;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.Versioning;
using System.Security;
using System.Security.Permissions;

namespace pwiCOMGeometry;

/// <summary>
/// Type-equivalence stub: the runtime matches it to the library's interface by this GUID, so the
/// GUID and member layout must stay as the library defines them.
/// </summary>
[TypeIdentifier]
[Guid("9937CE33-F9A0-11d3-A054-0060B057490A")]
[ComImport]
public interface ICoordFormatVector3D : ICoordFormat
{
	/// <summary>
	/// Exposed to C# as an indexer named Prefix; the value is read back as a BSTR string.
	/// </summary>
	[IndexerName("Prefix")]
	[DispId(1610743808)]
	string this[[In] int Index]
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743808)]
		[return: MarshalAs(UnmanagedType.BStr)]
		get;
	}

	[DispId(1610743810)]
	int NumberOfValue
	{
		[DispId(1610743810)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		get;
	}
}

[TypeIdentifier]
[DefaultMember("Value")]
[Guid("1609CF86-4A50-11d2-8410-C0FD0D000000")]
[ComImport]
public interface IPoint3D
{
	/// <summary>
	/// DispId 0 makes Value the default member; it is write-only and marshalled as a VARIANT.
	/// </summary>
	[DispId(0)]
	object Value
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0)]
		[param: MarshalAs(UnmanagedType.Struct)]
		[param: In]
		set;
	}

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743832)]
	void GetCoordinates(out double pX, out double pY, out double pZ);
}
