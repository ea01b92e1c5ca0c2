/*
 * Describes one probe by name, diameter and bent and calibrated flags; IVXprobe returns it for the
 * active probe and for each probe in its list.
 */
using System;
using System.Runtime.InteropServices;

namespace VXelementsApi.VXprobe
{
    /// <summary>
    /// This class encapsulates the probe information
    /// </summary>
    public interface IProbeInformation
    {
        //*********************************************************************************
        // Properties
        //*********************************************************************************

        String Name
        {
            get;
        }

        /// <summary>
        /// A float, the same type as the Diameter argument that IVXprobe.AddProbe takes.
        /// </summary>
        float Diameter
        {
            get;
        }

        bool IsBent
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        bool IsCalibrated
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }
    }
}
