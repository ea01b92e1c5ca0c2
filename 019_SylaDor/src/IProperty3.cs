/*
 * Extends the base property interface with values indexed by an integer, for properties made of
 * several coordinates. It covers a per-index report flag and per-index nominal, upper and lower
 * tolerance.
 */
namespace SylaDor
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [ComImport, Guid("1609CF7F-4A50-11D2-8410-C0FD0D000000")]
  public interface IProperty3 : IProperty
  {
    /// <summary>
    /// IndexerName exposes this per-index flag as OutputCoordToReport. C# callers write
    /// property[index].
    /// </summary>
    [DispId(0x60030003), IndexerName("OutputCoordToReport")]
    bool this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)] set; }

    /// <summary>
    /// C# cannot declare named properties that take parameters, so each indexed property appears as
    /// SpecialName get_/set_ methods sharing one DispId. Callers use get_Nominal(i) and
    /// set_Nominal(i, v).
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x60030005)]
    double get_Nominal([In] int Index);
    [SpecialName, DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall)]
    void set_Nominal([In] int Index, [In] double Value);

    [DispId(0x60030007), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
    double get_UpperTol([In] int Index);
    [DispId(0x60030007), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
    void set_UpperTol([In] int Index, [In] double Value);

    [SpecialName, DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall)]
    double get_LowerTol([In] int Index);
    [SpecialName, DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall)]
    void set_LowerTol([In] int Index, [In] double Value);
  }
}
