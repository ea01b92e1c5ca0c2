/*
 * Declares the COM command-bar interfaces the add-in uses to find or create a toolbar, count, add
 * and delete its controls, and delete the toolbar itself. It also declares the enums and click
 * delegate those calls take. Bars and controls are reached through dispatch-id-0 indexers that
 * accept a variant index, so a name or a number can be passed. Optional Add arguments are
 * marshalled as variants, which lets callers omit them.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PWICOMMANDBARSLib
{
    [ComImport]
    [Guid("E86D7291-7816-11D4-97AF-0010B50AA7D5")]
    
    public interface ICommandBarControl
    {

        [DispId(1610743817)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
    }
    [ComImport]
    [Guid("E86D72A3-7816-11D4-97AF-0010B50AA7D5")]
    
    public interface ICommandBarControls : IEnumerable
    {

        [DispId(1610743808)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ICommandBarControl Add([In] PWICommandControlType type, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Id, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object atPos);

        [DispId(1610743809)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743809)]
            get;
        }

        /// <summary>
        /// The index is passed as a variant; PIConnector passes 1-based positions, counting down
        /// from Count.
        /// </summary>
        [DispId(0)]
        ICommandBarControl this[[In] [MarshalAs(UnmanagedType.Struct)] object lIndex]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
    [ComImport]
    [Guid("E86D72A0-7816-11D4-97AF-0010B50AA7D5")]
    
    public interface ICommandBar
    {

        [DispId(1610743811)]
        CommandBarControls Controls
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743811)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1610743821)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
    }
    [ComImport]
    [Guid("E86D729D-7816-11D4-97AF-0010B50AA7D5")]
    
    public interface ICommandBars : IEnumerable
    {

        /// <summary>
        /// Name, Position and Temporary are optional variants. PIConnector passes a name, 0 and 0.
        /// </summary>
        [DispId(1610743808)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBar Add([MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Name, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Position, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Temporary);

        [DispId(0)]
        CommandBar this[[In] [MarshalAs(UnmanagedType.Struct)] object lIndex]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }

    
    /// <summary>
    /// Values combine bitwise. Icon is 1 and caption is 16, so 17 shows both. The wrap and below
    /// variants add further bits: 4112 is 16 plus 4096, and 273 is 17 plus 256.
    /// </summary>
    public enum PWICommandBarButtonStyle
    {
        pwiButtonAutomatic = 0,
        pwiButtonIcon = 1,
        pwiButtonCaption = 16,
        pwiButtonIconAndCaption = 17,
        pwiButtonIconAndCaptionBelow = 273,
        pwiButtonIconAndWrapCaption = 4113,
        pwiButtonIconAndWrapCaptionBelow = 4369,
        pwiButtonWrapCaption = 4112
    }

    
    /// <summary>
    /// Selects the kind of control ICommandBarControls.Add creates; PIConnector passes
    /// pwictrlBUTTON.
    /// </summary>
    public enum PWICommandControlType
    {
        pwictrlBUTTON = 1,
        pwictrlCOMBOBOX = 2,
        pwictrlPOPUP = 3
    }

    
    /// <summary>
    /// Signature for a button's Click event. bCanceled is passed by reference, so a handler can
    /// write a value back to the caller.
    /// </summary>
    public delegate void _ICommandBarButtonEvents_ClickEventHandler([In] [MarshalAs(UnmanagedType.Interface)] CommandBarButton ctrl, [In] [Out] ref bool bCanceled);
}
