using System;
using System.Runtime.InteropServices;
using VXelementsApi.Types;

namespace VXelementsApi.VXtrack
{
    //*********************************************************************************
    // ITrackingModel interface
    //*********************************************************************************

    /// <summary>
    /// ITrackingModel lets the developer model a tracking model inside an application
    /// and make use of the VXelements tracker.
    /// </summary>
    public interface ITrackingModel : ITrackingEntity
    {
        //*********************************************************************************
        // ModelType enum
        //*********************************************************************************

        /// <summary>
        /// The model type specifies if the tracking model is a rigid object or not.
        /// </summary>
        public enum TrackingModelType
        {
            Rigid = 0, 
            NonRigid = 1
        }

        //*********************************************************************************
        // ITrackingModel interface
        //*********************************************************************************

        /// <summary>
        /// The positioning targets composing the model.
        /// </summary>
        IPositioningTargets[] Targets
        {
            get;
        }

        /// <summary>
        /// The model's type (see TrackingModelType ).
        /// </summary>
        ITrackingModel.TrackingModelType ModelType
        {
            get;
            set;
        }

        /// <summary>
        /// Minimum number of detected targets required for the model to be
        /// visible in tracking mode.
        /// </summary>
        uint MinimumNumberOfTargetsToDetect
        {
            get;
            set;
        }

        /// <summary>
        /// Position and orientation of the model in space.
        /// </summary>
        IPose3d OriginOffset
        {
            get;
            set;
        }

        /// <summary>
        /// The detection algorithm uses the theory that there should be no more than 
        /// the indicated displacement between two consecutive frames.
        /// </summary>
        double MaximalTargetDisplacementBetweenFrames
        {
            get;
            set;
        }

        /// <summary>
        /// During a tracking session, the number of frames without the occlusion detection,
        /// allowing to have a irregular occurrence of the tracked objects to not be displayed.
        /// </summary>
        uint MaximalNumberOfFramesForTargetOccultation
        {
            get;
            set;
        }

        //*********************************************************************
        /// <summary>
        /// Defines wether the targets composing the model shall move during the tracking
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************
        bool UpdateTargetPositionWhileTracking
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
            [param: MarshalAs(UnmanagedType.U1)]
            set;
        }

        /// <summary>
        /// Computes and sets the Origin offset to the position of the centroid of the set of targets.
        /// The orientation is aligned with the X and Y axis of the coordinate system.
        /// </summary>
        void CenterOriginOffsetOnTargets();

        /// <summary>
        /// Saves the model to file.  File extension should be .tmd
        /// </summary>
        /// <param name="FileName"></param>
        void Save(String FileName);
    }
}
