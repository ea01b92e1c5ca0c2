/*
 * Gives read-only access to the tracker's state (a status text and color, readiness and
 * calibration flags, the last calibration time) plus a Calibrate call; callers reach it through
 * IVXelements.Tracker.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;

namespace VXelementsApi.Tracker
{
    /// <summary>
    /// Basic access to VXelements' tracker.
    /// </summary>
    public interface ITracker
    {
        //*********************************************************************************
        // Properties
        //*********************************************************************************

        String Status
        {
            get;
        }

        Color StatusColor
        {
            get;
        }

        bool IsReady
        {
            // U1 makes the bool cross the interop boundary as a single byte instead of the default
            // four-byte Windows BOOL; the other bool getters here do the same.
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        bool IsCalibrationPossible
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        DateTime LastCalibrationDate
        {
            get;
        }

        //*********************************************************************************
        // Factory
        //*********************************************************************************

        void Calibrate();
    }
}
