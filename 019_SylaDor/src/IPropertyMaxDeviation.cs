/*
 * Adds to the base property interface a read-only Measured double for a measure passed as a
 * VARIANT. C# callers index the property by that measure.
 */
namespace SylaDor
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [Guid("85CC98B8-999F-467A-88D0-583AC45882E1"), ComImport]
  public interface IPropertyMaxDeviation : IProperty
  {
    [IndexerName("Measured"), DispId(0x60030002)]
    double this[[In, MarshalAs(UnmanagedType.Struct)] object measure] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)] get; }
  }
}
