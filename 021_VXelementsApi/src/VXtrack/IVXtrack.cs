using System;
using System.Runtime.InteropServices;
using VXelementsApi.Types;

namespace VXelementsApi.VXtrack
{
    //*********************************************************************************
    /// <summary>
    /// Indicates if the input is the trigger from a master tracker or positioning signal
    /// from an external source (manual or robot)
    /// </summary>
    //*********************************************************************************
    public enum TriggerType
    {
        Master = 0,
        Slave = 1
    }

    //*********************************************************************************
    /// <summary>
    /// Used to indicate if the polarity of the signal for for positioning data acquisition.
    /// </summary>
    //*********************************************************************************
    public enum TriggerPolarityType
    {
        High = 0,
        Low = 1
    }

    //*********************************************************************************
    /// <summary>
    /// IVXtrack exposes the VXelements Tracking API
    /// </summary>
    //*********************************************************************************
    public interface IVXtrack
    {
        //*********************************************************************************
        // VXtrack Events
        //*********************************************************************************

        VXevent TrackingDataReadyEvent
        {
            get;
        }

        VXevent TrackingStartedEvent
        {
            get;
        }
        
        VXevent TrackingStoppedEvent
        {
            get;
        }

        VXevent DetectModelStartedEvent
        {
            get;
        }

        DetectModelStoppedEvent DetectModelStoppedEvent
        {
            get;
        }
        
        VXevent SequencesChangedEvent
        {
            get;
        }
        
        VXevent ModelsChangedEvent
        {
            get;
        }

        ITrackingParameters TrackingParameters
        {
            get;
        }

        bool IsTrackingStarted
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        ITrackingEntity[] TrackingEntities
        {
            get;
        }

        //****************************************************************************
        // TrackingModel Factory
        //****************************************************************************

        //*********************************************************************************
        /// <summary>
        /// Creates a new VXtrack tracking model to add to a tracking sequence
        /// </summary>
        /// <param name="PositioningTargetsArray">[in] Positioning targets array</param>
        /// <returns>The new tracking model</returns>
        //*********************************************************************************
        ITrackingModel CreateModel(IPositioningTargets[] PositioningTargetsArray);

        //*********************************************************************************
        /// <summary>
        /// Imports a new VXtrack tracking model to add to a tracking sequence
        /// </summary>
        /// <param name="FileName">[in] The path of the file to import.</param>
        /// <returns>The tracking model</returns>
        //*********************************************************************************
        ITrackingModel ImportModel(String FileName);

        //*********************************************************************************
        /// <summary>
        /// Start to detect a new model.
        /// If more than the maximum positioning targets are found, the detection will
        /// stop and you must try again.
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        void DetectModel();

        //****************************************************************************
        // CodedTarget Factory
        //****************************************************************************

        //*********************************************************************************
        /// <summary>
        /// Adds a new VXtrack coded target to add to a tracking sequence
        /// </summary>
        //*********************************************************************************
        void AddCodedTarget();

        //*********************************************************************************
        /// <summary>
        /// Adds a new VXtrack coded target to add to a tracking sequence
        /// </summary>
        /// <param name="Code">The coded target to add.</param>
        /// <exception cref="System.ArgumentOutOfRangeException">
        /// Indicates that Code does not between  minimum and the maximum values.
        /// </exception>
        //*********************************************************************************
        void AddCodedTarget(Int32 Code);

        //****************************************************************************
        // TrackingEntity Factory
        //****************************************************************************

        //*********************************************************************************
        /// <summary>
        /// Removes an entity from the active tracking sequence.
        /// </summary>
        /// <param name="TrackingEntityToRemove">[in] Tracking Entity to remove.</param>
        //*********************************************************************************
        void RemoveEntity(ITrackingEntity TrackingEntityToRemove);


        //****************************************************************************
        // TrackingSequence Factory
        //****************************************************************************

        //*********************************************************************************
        /// <summary>
        /// Sets/Gets a sequence.
        /// 
        /// If a sequence is beign tracked when the call is made, it will be stopped first.
        /// </summary>
        ITrackingSequence CurrentTrackingSequence
        {
            get;
            set;
        }

        //*********************************************************************************
        /// <summary>
        /// Gets all available tracking sequences for the connected host.
        /// </summary>
        //*********************************************************************************
        ITrackingSequence[] TrackingSequences
        {
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// Createa a sequence to add a set of tracking entities.
        /// </summary>
        /// <param name="TrackingEntitiesArray">[in] An array of tracking entities.</param>
        /// <returns>void</returns>
        /// @exception csTypeError If a tracking entity is not of type csTrackingModel, csTrackingModelRelation or csTrackingCodedTarget.
        /// @exception [csNameError, csApplicationError] If a tracking entity with the same name but different type already belong to
        /// the sequence or an entity of same name and type is found but cannot be matched with an existing entity in the sequence.
        /// @exception [csNameError, csApplicationError] If the sequence has a non-unique name.
        /// @exception csNameError If the name is either null or contains more than 64 chracters.
        /// @exception csArgumentError If no entities are provided
        //*********************************************************************************
        ITrackingSequence CreateSequence(ITrackingEntity[] TrackingEntitiesArray);

        //*********************************************************************************
        /// <summary>
        /// Createa an empty sequence
        /// </summary>
        //*********************************************************************************
        ITrackingSequence CreateSequence();

        //*********************************************************************************
        /// <summary>
        /// Copy the content of the sequence, as well as its name.
        /// </summary>
        /// <param name="TrackingSequenceToCopyFrom">[in] The sequence to copy.</param>
        //*********************************************************************************
        ITrackingSequence CopySequence(ITrackingSequence TrackingSequenceToCopyFrom);

        //*********************************************************************************
        /// <summary>
        /// Removes a sequence from the list of available sequences.
        /// The sequence must not be the current sequence.  Otherwise an exception
        /// will be thrown.
        /// </summary>
        /// <param name="TrackingSequenceToRemove">[in] The sequence to remove.</param>
        //*********************************************************************************
        void RemoveSequence(ITrackingSequence TrackingSequenceToRemove);

        //****************************************************************************
        // Misc
        //****************************************************************************

        //*********************************************************************************
        /// <summary>
        /// Allows the callng application to show/hide the parameters windows within the
        /// VXelements user interface.
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        void ShowTrackingParametersForm();

        void HideTrackingParametersForm();

        /// <summary>
        /// Allows the calling application to show/hide the model status window within the
        /// VXelements user interface.
        /// </summary>
        /// <returns>void</returns>
        void ShowModelsStatusForm();
        void HideModelsStatusForm();

        /// <summary>
        /// Allows the calling application to show/hide the graphics window within the
        /// VXelements user interface.
        /// </summary>
        /// <returns>void</returns>
        void ShowGraphicsViewForm();
        void HideGraphicsViewForm();

        /// <summary>
        /// Allows the calling application to show/hide the table window within the
        /// VXelements user interface.
        /// </summary>
        /// <returns>void</returns>
        void ShowTableViewForm();
        void HideTableViewForm();

        /// <summary>
        /// Allows the calling application to show/hide the projection window within the
        /// VXelements user interface.
        /// </summary>
        /// <returns>void</returns>
        void ShowProjectionViewForm();
        void HideProjectionViewForm();

        //*********************************************************************************
        // STARTING & STOPPING TRACKING SEQUENCE
        //*********************************************************************************

        void StartTracking(ITrackingSequence TrackingSequence);
        void StartTracking();
        void StopTracking();
    }
}
