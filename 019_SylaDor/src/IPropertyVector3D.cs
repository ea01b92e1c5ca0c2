/*
 * Extends the indexed property interface with a Measured value for each coordinate index and
 * measure, plus the vector coordinate format object from pwiCOMGeometry.
 */
namespace SylaDor
{
  using pwiCOMGeometry;
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [ComImport, Guid("1609CF96-4A50-11D2-8410-C0FD0D000000")]
  public interface IPropertyVector3D : IProperty3
  {
    [DispId(0x6003000B), IndexerName("Measured")]
    double this[[In] int Index, [In, MarshalAs(UnmanagedType.Struct)] object measure] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000B)] get; }

    /// <summary>
    /// CoordinateType returns an interface pointer, so callers receive the format object itself
    /// rather than an enum value.
    /// </summary>
    [DispId(0x60040000)]
    ICoordFormatVector3D CoordinateType { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60040000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
  }
}
