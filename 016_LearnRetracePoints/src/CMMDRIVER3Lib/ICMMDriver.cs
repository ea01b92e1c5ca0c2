/*
 * Declares a COM interface whose single read-only property, with dispatch id 15, returns the
 * host's active protocol manager as an interface pointer.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CMMDRIVER3Lib
{
    [ComImport]
    [Guid("B8511C55-5188-11D4-8226-0010B50A8A38")]
    
    public interface ICMMDriver
    {

        [DispId(15)]
        CMMProtocolManager ActiveProtocolManager
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(15)]
            get;
        }
    }
}
