/*
 * Adds to the single-valued property interface a read-only Measured double for a measure passed as
 * a VARIANT. C# callers index the property by that measure.
 */
namespace SylaDor
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [ComImport, Guid("1609CF88-4A50-11D2-8410-C0FD0D000000")]
  public interface IPropertyRadialDimension : IProperty1
  {
    [DispId(0x60030006), IndexerName("Measured")]
    double this[[In, MarshalAs(UnmanagedType.Struct)] object measure] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030006)] get; }
  }
}
