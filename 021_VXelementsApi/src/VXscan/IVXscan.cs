using System;
using System.Runtime.InteropServices;

namespace VXelementsApi.VXscan
{
    /// <summary>
    /// File formats in which the triangle model can be saved
    /// </summary>
    public enum FileFormat
    {
        StlBinary = 0,
        StlAscii = 1,
        Points3DFile = 2,
        Wavefront = 3,
        Zpr = 4,
        VrmlV1 = 5,
        VrmlV2 = 6,
        PlyAscii = 7,
        PlyBinary = 8,
        X3dGzip = 9,
        X3dAsciiEmbedded = 10,
        X3dAsciiSeparated = 11,
        MayaAscii = 12,
        Collada = 13,
        FbxBinary = 14,
        FbxAscii = 15
    }

    public enum ScanMode
    {
        Surface = 0, 
        Points = 1
    }

    public interface IVXscan
    {
        //*********************************************************************************
        /// <summary>
        /// Event used to notify the application that Scan has begin.
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        VXevent ScanStartedEvent
        {
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// Event used to notify the application that Scan has stopped.
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        VXevent ScanStoppedEvent
        {
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// Event used to notify the application that the Point Cloud or Triangle mesh
        /// have been changed.
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        VXevent ScanChangedEvent
        {
            get;
        }

        //*********************************************************************
        /// <summary>
        /// Indicates if everything is ready for scanning
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        bool IsReadyToScan
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************
        /// <summary>
        /// Indicates if scanning is started
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        bool IsScanningStarted
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************
        /// <summary>
        /// Indicates if scanning data is available
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        bool IsScanAvailable
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************
        /// <summary>
        /// Indicates if surface scanning is supported by the current configuration
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        bool IsSurfaceScanSupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************
        /// <summary>
        /// read/write - Gets/Sets if surface scanning should be enabled or not
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        bool SurfaceScanEnabled
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
            [param: MarshalAs(UnmanagedType.U1)]
            set;
        }

        //*********************************************************************
        /// <summary>
        /// Indicates if point scanning is supported by the current configuration
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        bool IsPointScanSupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************
        /// <summary>
        /// read/write - Gets/Sets if point scanning should be enabled or not
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        bool PointScanEnabled
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
            [param: MarshalAs(UnmanagedType.U1)]
            set;
        }

        ScanMode ScanMode
        {
            get;
            set;
        }

        //*********************************************************************
        /// <summary>
        /// Shows the scanning window.  If StartScanning is set to 1 (true), scanning is automatically
        /// started.
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        void ShowScanWindow([MarshalAs(UnmanagedType.U1)] bool StartScanning);

        //*********************************************************************
        /// <summary>
        /// Shows the scanning window
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        void ShowScanWindow();

        //*********************************************************************
        /// <summary>
        /// The current triangulated model, in an array fashion
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        ITriangleModel TriangleModel
        {
            get;
        }

        //*********************************************************************
        /// <summary>
        /// The current point cloud, in an array fashion
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        IPointsModel PointsModel
        {
            get;
        }

        //*********************************************************************
        /// <summary>
        /// Saves the current triangle model under a specific file type
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        void SaveTriangleModel(String FileName, FileFormat FileFormat);
    }
}
