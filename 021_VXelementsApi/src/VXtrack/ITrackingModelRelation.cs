using VXelementsApi.Types;

namespace VXelementsApi.VXtrack
{
    /// <summary>
    /// ITrackingModelRelation represents a geometrical relationship between two models
    /// that are part of the sequence, or are in the model library.
    /// If any of the relationship models are changed (target count or location), 
    /// then the relationship object must be removed from the sequence or will cause
    /// tracking problems.
    /// 
    /// Adding a new relationship object to the tracking sequence should force VXelements
    /// to validate all possible objects that exist between models.  However, removing
    /// a tracking model may cause nonexistant relationships to remain.
    /// </summary>
    public interface ITrackingModelRelation : ITrackingEntity
    {
        //*********************************************************************************
        // ITrackingModelRelationship interface
        //*********************************************************************************

        /// <summary>
        /// Gets the observed tracking model.  This is the object that the user
        /// sees, but does not directly track in the sequence.  
        /// </summary>
        ITrackingModel ObservedModel
        {
            get;
        }

        /// <summary>
        /// Gets the reference tracking model.  The reference model is the 
        /// object that will be directly tracked in the sequence.  Its' position
        /// + the relationship offset determine the position of the observed object.
        /// 
        /// </summary>
        ITrackingModel ReferenceModel
        {
            get;
        }

        /// <summary>
        /// Gets the targets that are constrained by the relationship.
        /// </summary>
        IPositioningTargets[] Targets
        {
            get;
        }
    }
}
