/*
 * Adds to the base property interface a read-only double for a given measure. The measure is
 * passed as a VARIANT, and IndexerName exposes the value as ValueForMeasure.
 */
namespace SylaDor
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [ComImport, Guid("42B0C932-39E8-4D09-8469-329B707DAB4B")]
  public interface IPropertyUserAssisted : IProperty
  {
    [IndexerName("ValueForMeasure"), DispId(0x60030002)]
    double this[[In, MarshalAs(UnmanagedType.Struct)] object measure] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)] get; }
  }
}
