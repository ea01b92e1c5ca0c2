/*
 * Adds to the single-valued property interface a read-only Measured double for a measure passed as
 * a VARIANT. C# callers index the property by that measure.
 */
namespace SylaDor
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [Guid("80C517AA-1161-4D72-9EB5-82ECD587AC5D"), ComImport]
  public interface IPropertyLinearSlotWidthDimension : IProperty1
  {
    [DispId(0x60030006), IndexerName("Measured")]
    double this[[In, MarshalAs(UnmanagedType.Struct)] object measure] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030006)] get; }
  }
}
