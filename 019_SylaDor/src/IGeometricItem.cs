/*
 * Declares the COM interface through which managed code renames a geometric item, reads its
 * Properties collection, and gets or sets its local coordinate system feature and the UseNominals
 * flag. Each accessor is an InternalCall stub that the runtime forwards to the COM object.
 */
namespace SylaDor
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  /// <summary>
  /// ComImport with this Guid makes a cast query the COM object for this IID. Vtable slots follow
  /// declaration order, so moving or inserting a member shifts every later call.
  /// </summary>
  [ComImport, Guid("1609CF72-4A50-11D2-8410-C0FD0D000000")]
  public interface IGeometricItem : ISequenceItem
  {
    [DispId(0x60020000)]
    string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

    [DispId(0x60020006)]
    Properties Properties { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)] [return: MarshalAs(UnmanagedType.Interface)] get; }

    // From the DispId ranges of 009's item interfaces (objects.vb): these two belong to IGeometricItem.
    [DispId(0x60030002)]
    Feature LocalCoordinateSystem { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)] set; }
    /// <summary>
    /// On a COM interface a bool is marshalled as VARIANT_BOOL by default, so true and false cross
    /// as -1 and 0.
    /// </summary>
    [DispId(0x60030005)]
    bool UseNominals { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030005)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030005)] set; }
  }
}
