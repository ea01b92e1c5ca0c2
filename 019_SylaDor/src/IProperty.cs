/*
 * Declares the base COM interface shared by the property types below: a read-only name and type, a
 * settable report flag, and a HasValue query for a given measure. Derived interfaces add nominal,
 * tolerance and measured accessors.
 */
namespace SylaDor
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [ComImport, Guid("1609CF7C-4A50-11D2-8410-C0FD0D000000")]
  public interface IProperty
  {
    [DispId(0x60020000)]
    string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.BStr)] get; }

    [DispId(0x60020001)]
    bool OutputToReport { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] set; }

    [DispId(0x60020003)]
    PWI_PropertyType PropertyType { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)] get; }

    /// <summary>
    /// The measure is marshalled as a VARIANT. IndexerName makes C# callers write
    /// property[measure], while other languages and reflection see the member as HasValue.
    /// </summary>
    [DispId(0x60020007), IndexerName("HasValue")]
    bool this[[In, MarshalAs(UnmanagedType.Struct)] object a_measure] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020007)] get; }
  }
}
