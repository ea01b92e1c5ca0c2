/*
 * Declares the IUnknown-based COM contract an add-in implements. The host calls OnConnect with its
 * manager, a first-time flag and a cookie, then OnDisconnect with a last-time flag, and also
 * OnResetUserInterface.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PSAddinManager
{
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("010A4F98-B6F6-11D4-97C9-0010B50AA7D5")]
    
    public interface IPowerSolutionAddIn
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool OnConnect([MarshalAs(UnmanagedType.Interface)] [In] AddInManager pAddInManager, [In] bool bFirstTime, [In] int cookie);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnDisconnect([In] bool bLastTime);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnResetUserInterface();
    }
}
