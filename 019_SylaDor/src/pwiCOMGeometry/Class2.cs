/*
 * Declares COM views of coordinate formats: a base interface with an integer-indexed Prefix
 * string, and point and unit-vector variants that repeat that indexer and add NumberOfValue.
 */
namespace pwiCOMGeometry
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;

    /// <summary>
    /// The coordinate-format interfaces live in the pwiCOMGeometry type library, which uses a
    /// separate Guid family from the SylaDor types.
    /// </summary>
    [ComImport, Guid("9937CE35-F9A0-11D3-A054-0060B057490A")]
    public interface ICoordFormat
    {
        [DispId(0x60020000), IndexerName("Prefix")]
        string this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.BStr)] get; }
    }

    [ComImport, Guid("9937CE32-F9A0-11D3-A054-0060B057490A")]
    public interface ICoordFormatPoint3D : ICoordFormat
    {
        /// <summary>
        /// Redeclared with new because a ComImport vtable is built only from an interface's own
        /// declarations, not from inherited members.
        /// </summary>
        [DispId(0x60020000), IndexerName("Prefix")]
        new string this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60020002)]
        int NumberOfValue { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] get; }
    }

    /// <summary>
    /// Same members as ICoordFormatPoint3D under a different Guid, so casting between them succeeds
    /// only if the COM object answers for both.
    /// </summary>
    [ComImport, Guid("9937CE34-F9A0-11D3-A054-0060B057490A")]
    public interface ICoordFormatUnitVector3D : ICoordFormat
    {
        [DispId(0x60020000), IndexerName("Prefix")]
        new string this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60020002)]
        int NumberOfValue { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] get; }
    }
}
