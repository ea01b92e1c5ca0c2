using System;
using System.Runtime.InteropServices;

namespace VXelementsApi
{
    /// <summary>
    /// The VXelementsException handles all exceptions from the API.  For this
    /// reason, any interaction with VXelements must be in a try/catch.
    /// </summary>
    public interface IVXelements
    {
        /// <summary>
        /// The API version of this client. A running VXelements serves it when its
        /// ExecutingApiVersion is at least this value.
        /// </summary>
        const int ApiVersion = 1;

        int ExecutingApiVersion
        {
            get;
        }

        bool IsScanningSupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        bool IsProbingSupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        bool IsShootingSupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }
        
        bool IsTrackingSupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        VXelementsApi.Tracker.ITracker Tracker
        {
            get;
        }
        
        VXelementsApi.VXscan.IVXscan VXscan
        {
            get;
        }

        VXelementsApi.VXprobe.IVXprobe VXprobe
        {
            get;
        }

        VXelementsApi.VXshot.IVXshot VXshot
        {
            get;
        }
        
        VXelementsApi.VXtrack.IVXtrack VXtrack
        {
            get;
        }

        //----------------------------------------------
        // NAVIGATION MODE
        //----------------------------------------------

        /// <summary>
        /// Allows the user to retrieve or set a different navigation mode for the 
        /// VXelement graphical viewer.  (Mouse control and its displayed animations)
        /// 
        /// Notes:
        /// This setting is shared between VXelements itself, as well as the API connected
        /// application.  If you wish to reset the user setting, use the built in
        /// VXelements runtime setting dialog box.  Changing the navigation mode may affect
        /// the mouse behaviour.
        /// </summary>
        public enum NavigationMode
        {
            VXelements = 0, 
            Geomagic = 1, 
            Catia = 2, 
            PolyWorks = 3, 
            Rapidform = 4
        }

        NavigationMode ViewerNavigationMode
        {
            get;
            set;
        }

        //----------------------------------------------
        // BASIC METHODS
        //----------------------------------------------

        /// <summary>
        /// Opens a file containing positioning targets. The file
        /// should be .ptg, .pts, or .xyz
        /// You can use one of the tracking input sources available:
        /// 
        /// *ScanPro .ptg file*
        /// Open a ScanPro file containing positioning targets. The file
        /// extension is .ptg. The positioning targets are 
        /// imported with the diameter
        /// they had when saved, and with unconstrained orientation.
        /// The ID of the positioning target is calculated on the fly 
        /// at tracking time.
        /// 
        /// The file ScanPro file is opened by VXelements, and 
        /// not the API itself.  For this reason,
        /// a valid path must be used.  Ex:
        /// "C:\\ptg_file\\sample.ptg";
        /// 
        /// BasicMethods.OpenPositioningTargets(
        ///     "C:\\ptg_file\\sample.ptg" );
        /// 
        /// </summary>
        /// <exception cref="System.ArgumentNullException">
        /// No value was passed as an argument.
        /// </exception>
        /// <exception cref="System.ArgumentException">
        /// The file name is not a positioning target file (.ptg).
        /// </exception>
        void OpenPositioningTargets(String FileName);
    }
}
