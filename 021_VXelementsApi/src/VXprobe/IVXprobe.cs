using System;
using System.Runtime.InteropServices;
using VXelementsApi.Types;

namespace VXelementsApi.VXprobe
{
    //*********************************************************************************
    /// <summary>
    /// Single probing measurement event handler.
    /// 
    /// Encapsulates a method that accepts the following parameters:
    ///     Position - 3D point coordinates
    ///     Direction - The normalized 3d vector corresponding to the probe direction
    ///     Mode - Measure mode, see the VXelementsApi.VXprobe.MeasureMode enumeration for details.
    /// </summary>
    //*********************************************************************************    
    public delegate void SingleProbingMeasurementEventHandler(Point3dFloat Position, Point3dFloat Direction, MeasureMode Mode);

    public delegate void MultipleProbingMeasurementsEventHandler(float[,] Position, float[,] Direction, MeasureMode Mode);

    public enum MeasureMode
    {
        SingleShot = 0, 
        MultiShot = 1, 
        ScanPoint = 2
    }

    public interface IVXprobe
    {
        /// <summary>
        /// An event triggered when a new probe is selected.
        /// </summary>
        VXevent ActiveProbeChangedEvent
        {
            get;
        }

        /// <summary>
        /// An event triggered when the probe list changes (new probe added, removed, or renamed).
        /// </summary>
        VXevent ProbesChangedEvent
        {
            get;
        }

        /// <summary>
        /// An event triggered when the Probing Form status changes.
        /// </summary>
        VXevent StatusChangedEvent
        {
            get;
        }

        /// <summary>
        /// An event triggered when the Probing Form probe position changes.
        /// </summary>
        VXevent ProbePositionChangedEvent
        {
            get;
        }

        /// <summary>
        /// An event triggered when a single shot measurement is performed in 
        /// the Probing Form.
        /// </summary>
        SingleProbingMeasurementEvent SingleProbingMeasurementEvent
        {
            get;
        }

        /// <summary>
        /// An event triggered when multiple shots are fired in the Probing Form.
        /// </summary>
        MultipleProbingMeasurementsEvent MultipleProbingMeasurementsEvent
        {
            get;
        }

        /// <summary>
        /// An event triggered when the Probing Form validate button is clicked.
        /// </summary>
        VXevent ValidateButtonClickedEvent
        {
            get;
        }

        /// <summary>
        /// An event triggered when the Probing Form validate button is long-clicked.
        /// </summary>
        VXevent ValidateButtonLongClickedEvent
        {
            get;
        }

        /// <summary>
        /// An event triggered when the Probing Form cancel button is clicked.
        /// </summary>
        VXevent CancelButtonClickedEvent
        {
            get;
        }

        /// <summary>
        /// An event triggered when the Probing Form cancel button is long-clicked.
        /// </summary>
        VXevent CancelButtonLongClickedEvent
        {
            get;
        }

        bool IsProbeReady
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }
        bool IsProbeVisible
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        /// <summary>
        /// When set to true, switching between probing mode and measuring
        /// mode will be done by clicking on the probe button.
        /// </summary>
        bool ToggleProbingModeWithProbe
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
            [param: MarshalAs(UnmanagedType.U1)]
            set;
        }

        /// <summary>
        /// The active probe position in device coordinate system. (mm)
        /// </summary>
        Point3dFloat CurrentProbePosition
        {
            get;
        }

        /// <summary>
        /// The active probe direction in device coordinate system (normalized)
        /// </summary>
        Point3dFloat CurrentProbeDirection
        {
            get;
        }

        IProbeInformation ActiveProbe
        {
            get;
        }

        IProbeInformation[] Probes
        {
            get;
        }

        void ActivateProbe(String ProbeName);

        /// <summary>
        /// This method launches a configured dialog box that guides the user through
        /// the probe calibration.
        /// </summary>
        void CalibrateProbe();

        /// <summary>
        /// This method launches a configured dialog box that guides the user through
        /// the probe addition.
        /// </summary>
        void AddProbe(String ProbeName, float Diameter, [MarshalAs(UnmanagedType.U1)] bool IsBent);

        void RenameProbe(String CurrentProbeName, String NewProbeName);

        void RemoveProbe(String ProbeName);
    }
}
