using System;

namespace VXelementsApi.VXtrack
{
    //*********************************************************************************
    /// <summary>
    /// ITrackingEntity is the base interface for tracking models, for tracking 
    /// model relationships and for coded targets. The tracking entity is the object 
    /// that the tracker will try to find the spacial position, in tracking mode.
    /// 
    /// This interface implements the common properties of Tracking models, Tracking relationships
    /// and Coded targets.
    /// </summary>
    //*********************************************************************************
    public interface ITrackingEntity
    {
        //*********************************************************************************
        // TrackingEntityType enum
        //*********************************************************************************
        public enum TrackingEntityType
        {
            Model = 0, 
            Relation = 1, 
            CodedTarget = 2
        }

        //*********************************************************************************
        // ITrackingEntity interface
        //*********************************************************************************

        /// <summary>
        /// The entity's name.
        /// The name must a be unique string in the current active tracking sequence.
        /// The name's maximum length is 64 wchar_t characters.
        /// If the name is invalid (not set, already set or too long), an application
        /// exception will be thrown.
        /// </summary>
        String Name
        {
            get;
            set;
        }

        /// <summary>
        /// Read-Only.  Returns the type of the instantiated object.  Knowing the type
        /// of entity determines which interface can be casted upon it.
        /// </summary>
        ITrackingEntity.TrackingEntityType Type
        {
            get;
        }
    }
}
