/*
 * Declares the COM interface for a measure: its name, owning Document, integer UniqueID and a
 * read-only IsSimulated flag. All of them are reached through runtime interop stubs bound by the
 * interface GUID.
 */
namespace SylaDor
{
  using System;
  using System.Reflection;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  /// <summary>
  /// DefaultMember("Name") together with DispId 0, the standard default-value id, makes late-bound
  /// callers that use the object as a value reach Name.
  /// </summary>
  [DefaultMember("Name"), ComImport, Guid("1609CF6C-4A50-11D2-8410-C0FD0D000000")]
  public interface IMeasure
  {
    [DispId(0)]
    string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

    [DispId(0x60020004)]
    Document Document { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)] [return: MarshalAs(UnmanagedType.Interface)] get; }

    [DispId(0x60020005)]
    int UniqueID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)] get; }

    [DispId(0x60020009)]
    bool IsSimulated { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020009)] get; }
  }
}
