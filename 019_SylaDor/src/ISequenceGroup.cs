/*
 * Declares the COM interface for a sequence group. It carries a settable name and report flag, a
 * Group reference typed as this same interface, and a SequenceItems collection, so callers can
 * move between groups and their items.
 */
namespace SylaDor
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [Guid("1609CF71-4A50-11D2-8410-C0FD0D000000"), ComImport]
  public interface ISequenceGroup : ISequenceItem
  {
    [DispId(0x60020000)]
    string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

    /// <summary>
    /// The result is typed as ISequenceGroup, so callers can read its own Group and SequenceItems
    /// in turn.
    /// </summary>
    [DispId(0x60020002)]
    ISequenceGroup Group { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] [return: MarshalAs(UnmanagedType.Interface)] get; }

    [DispId(0x6002001F)]
    bool OutputToReport { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002001F)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002001F)] set; }

    // Merged from 009's copy of this interface (objects.vb).
    [DispId(0x100)]
    SequenceItems SequenceItems { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x100)] [return: MarshalAs(UnmanagedType.Interface)] get; }
  }
}
