/*
 * Declares the COM interface for a document. Through it callers read the document's name, full
 * path and Application, reach its Measures, SequenceItems, ActiveMeasure and CADFiles, and change
 * its units and its three digit counts. Save persists the document, and Saved exposes a settable
 * flag next to it. The interface GUID binds every call to the COM object through runtime interop
 * stubs. The members are laid out in declaration order, so their order has to stay as written.
 */
namespace SylaDor
{
  using PWIMATHBOXLib;
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [ComImport, Guid("1609CF68-4A50-11D2-8410-C0FD0D000000")]
  public interface IPIDocument
  {
    [DispId(0x60020000)]
    string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.BStr)] get; }

    [DispId(0x60020001)]
    Application Application { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] [return: MarshalAs(UnmanagedType.Interface)] get; }

    [DispId(0x60020002)]
    string FullPathName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] [return: MarshalAs(UnmanagedType.BStr)] get; }

    /// <summary>
    /// PWI_Units comes from PWIMATHBOXLib, so the value is passed as that library's enum type
    /// rather than as a plain int.
    /// </summary>
    [DispId(0x60020005)]
    PWI_Units Units { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)] set; }

    [DispId(0x60020007)]
    Measures Measures { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020007)] [return: MarshalAs(UnmanagedType.Interface)] get; }

    [DispId(0x60020008)]
    SequenceItems SequenceItems { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020008)] [return: MarshalAs(UnmanagedType.Interface)] get; }

    /// <summary>
    /// The DispId sits only on the getter, and it is the getter that binds this read-only member to
    /// 0x60020014.
    /// </summary>
    measure ActiveMeasure { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020014)] [return: MarshalAs(UnmanagedType.Interface)] get; }

    /// <summary>
    /// Save takes no arguments and returns nothing, so a failure on the COM side arrives as an
    /// exception built from the returned HRESULT.
    /// </summary>
    [DispId(0x60020019), MethodImpl(MethodImplOptions.InternalCall)]
    void Save();

    CADFiles CADFiles { get; }

    bool ConnectedState { get; set; }

    [DispId(0x6002001B)]
    bool Saved { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002001B)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002001B)] set; }

    /// <summary>
    /// NumberOfDigits, NumberOfDigitsAngle and NumberOfDigitsNeutral are separate integers, each
    /// read and written through its own DispId. Setting one leaves the others as they are.
    /// </summary>
    [DispId(0x6002001E)]
    int NumberOfDigits { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002001E)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002001E)] set; }

    [DispId(0x60020064)]
    int NumberOfDigitsAngle { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020064)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020064)] set; }

    [DispId(0x60020066)]
    int NumberOfDigitsNeutral { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020066)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020066)] set; }
  }
}
