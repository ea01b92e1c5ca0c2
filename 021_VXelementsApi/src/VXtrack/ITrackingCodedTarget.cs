using VXelementsApi.Types;

namespace VXelementsApi.VXtrack
{
    /// <summary>
    /// ITrackingCodedTarget exposes the VXelementsVXtrack coded target interface.
    /// 
    /// A coded target is a real world target composed of a coded pattern, which optically
    /// represents a decimal number (between 1 and 500). You can add the coded targets
    /// you used to probe; their position in space, as well as their correct number
    /// will be then available to use in VXelements.
    /// 
    /// It is the most efficient way to integrate virtual coded targets in VXelements from real world targets.
    /// </summary>
    public interface ITrackingCodedTarget : ITrackingEntity
    {
        //*********************************************************************
        // Properties
        //*********************************************************************

        /// <summary>
        /// The code is a read-only option of the coded target.
        /// Changing its value will not affect the target ID.
        /// </summary>
        int Code
        {
            get;
        }

        /// <summary>
        /// Position and orientation of the target in space, relative
        /// to the model reference frame.
        /// </summary>
        IPose3d OriginOffset
        {
            get;
            set;
        }
    }
}
