/*
 * Adds to the single-valued property interface a read-only Measured value, returned as a double
 * for a measure passed as a VARIANT.
 */
namespace SylaDor
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [ComImport, Guid("1609CF81-4A50-11D2-8410-C0FD0D000000")]
  public interface IPropertyAngle : IProperty1
  {
    [IndexerName("Measured"), DispId(0x60030006)]
    double this[[In, MarshalAs(UnmanagedType.Struct)] object measure] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030006)] get; }
  }
}
