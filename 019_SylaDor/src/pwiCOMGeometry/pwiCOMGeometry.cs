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
/// The library's interface, declared once here for every part; the GUID and member layout stay
/// as the library defines them.
/// </summary>
[Guid("9937CE33-F9A0-11d3-A054-0060B057490A")]
[ComImport]
public interface ICoordFormatVector3D : ICoordFormat
{
	/// <summary>
	/// Exposed to C# as an indexer named Prefix; the value is read back as a BSTR string.
	/// </summary>
	[IndexerName("Prefix")]
	[DispId(1610743808)]
	new string this[[In] int Index]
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

	[DispId(1610743808)]
	double X { get; set; }

	[DispId(1610743810)]
	double Y { get; set; }

	[DispId(1610743812)]
	double Z { get; set; }

	[DispId(1610743826)]
	void SetCoordinates(double X, double Y, double Z);

	/// <summary>
	/// Distance of the point from the origin.
	/// </summary>
	double Magnitude { get; }

	/// <summary>
	/// Re-expresses the point, in place, in the coordinate system that the transform describes.
	/// </summary>
	void TransformTo(ITransform transform);
}

/// <summary>
/// A unit direction; IUnitVector3D and IVector3D have different GUIDs.
/// </summary>
[DefaultMember("Value")]
[Guid("1609CF87-4A50-11D2-8410-C0FD0D000000")]
[ComImport]
public interface IUnitVector3D
{
	[DispId(0)]
	object Value { set; }

	double I { get; }

	double J { get; }

	double K { get; }

	/// <summary>
	/// The second direction cosine, the same value as J.
	/// </summary>
	double B { get; }

	[DispId(1610743818)]
	void SetCoordinates(double I, double J, double K);

	void Reverse();

	void TransformTo(ITransform transform);
}

/// <summary>
/// This is the type returned by ICMMPoint.OuterMaterialDirection.
/// </summary>
[DefaultMember("Value")]
[Guid("D3F1E20B-E3B1-11D3-A051-0060B057490A")]
[ComImport]
public interface IVector3D
{
	[DispId(1610743811)]
	double I { get; set; }

	[DispId(1610743812)]
	double J { get; set; }

	[DispId(1610743813)]
	double K { get; set; }

	[DispId(0)]
	object Value { set; }

	void SetCoordinates(double I, double J, double K);

	/// <summary>
	/// Scales the vector itself to length 1.
	/// </summary>
	void Unify();

	double Magnitude { get; }
}

[DefaultMember("Value")]
[Guid("9A9022C4-FE56-11D3-A054-0060B057490A")]
[ComImport]
public interface ICMMPoint
{
	[DispId(1610743810)]
	IVector3D OuterMaterialDirection { get; }

	[DispId(0)]
	object Value { set; }

	IPoint3D ProbeCenter { get; }
}

[Guid("9A9022C5-FE56-11D3-A054-0060B057490A")]
[ComImport]
public interface ICMMPoints : System.Collections.IEnumerable
{
	[DispId(0)]
	ICMMPoint this[int Index] { get; }

	[DispId(1610743810)]
	int Count { get; }

	[DispId(1610743815)]
	double ProbeDiameter { get; set; }

	[DispId(1610743818)]
	void TransformFrom(ITransform transform);

	[DispId(1610743820)]
	void CopyFrom(ICMMPoints srcCollection);

	void AddXYZIJK(double X, double Y, double Z, double I, double J, double K);
}

/// <summary>
/// A rigid transformation: a rotation and a translation. The Create methods set this transform
/// in place; angles given to them are in degrees, the Euler angles EX, EY and EZ are read back in
/// radians.
/// </summary>
[Guid("D3F1E20D-E3B1-11D3-A051-0060B057490A")]
[ComImport]
public interface ITransform
{
	IPoint3D origin { get; }

	double EX { get; }

	double EY { get; }

	double EZ { get; }

	void CreateCopy(ITransform transform);

	void CreateTranslation(object vector);

	void CreateInverse(ITransform transform);

	void CreateRotation(object axis, double angle);

	void CreateRotationAtPoint(object axis, object point, double angle);

	/// <summary>
	/// Applies the transform, in place, to a point (rotation and translation) or a vector
	/// (rotation only).
	/// </summary>
	void TransformFrom(object entity);
}

public enum geomVector3DCoordinateType
{
	geomv3d_IJK = 0
}
