/*
 * Extends the base property interface with single-valued Nominal, UpperTol and LowerTol doubles.
 * Each one can be read and written through its own DispId.
 */
namespace SylaDor
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [ComImport, Guid("1609CF80-4A50-11D2-8410-C0FD0D000000")]
  public interface IProperty1 : IProperty
  {
    /// <summary>
    /// Each value is a plain double. This interface reads and writes the three values independently
    /// and enforces no ordering between the tolerances.
    /// </summary>
    [DispId(0x60030000)]
    double Nominal { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)] set; }

    [DispId(0x60030002)]
    double UpperTol { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)] set; }

    [DispId(0x60030004)]
    double LowerTol { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)] set; }
  }
}
