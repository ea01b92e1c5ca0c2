/*
 * Adds to the base property interface a Measured double, looked up by a measure that is passed as
 * a VARIANT.
 */
namespace SylaDor
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [ComImport, Guid("1609CF82-4A50-11D2-8410-C0FD0D000000")]
  public interface IPropertyGeometricTolerance : IProperty
  {
    [DispId(0x60030002), IndexerName("Measured")]
    double this[[In, MarshalAs(UnmanagedType.Struct)] object measure] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)] get; }
  }
}
