using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using VXelementsApi.Types;

namespace VXelementsApi.VXtrack
{
    //*********************************************************************************
    // ITrackingSequence interface
    //*********************************************************************************

    /// <summary>
    /// ITrackingSequence represents a set of tracking entities and their spatial discretization.
    /// The newly created tracking sequence contains only data for the defined tracking entities.
    /// </summary>
    public interface ITrackingSequence
    {
        //*********************************************************************************
        // Sequence Identification
        //*********************************************************************************

        /// <summary>
        /// The name of the tracking sequence. A tracking sequence name must be a 
        /// unique string in the current session, and is limited to 64 wide charater strings.
        /// </summary>
        String Name
        {
            get;
            set;
        }

        //*********************************************************************************
        // Tracking Entity Managment
        //*********************************************************************************
        /// <summary>
        /// Gets the tracking entities composing the sequence.
        /// The vector contains the tracking enitties in the order they were added to
        /// the tracking sequence, i.e. the order the GUI uses to display tracking entites.
        /// </summary>
        ITrackingEntity[] TrackingEntities
        {
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// Tells if an entity is displayed.  An entity is a coded target
        /// or a tracking model.
        /// </summary>
        /// <param name="TrackingEntityIndex">[in] The index of the entity to check.</param>
        /// <returns>true if the entity is displayed.</returns>
        [return: MarshalAs(UnmanagedType.U1)]
        bool get_TrackingEntityDisplayed(int TrackingEntityIndex);

        //*********************************************************************************
        /// <summary>
        /// Tells VXelements to change the display of an entity.  An entity is a coded target
        /// or a tracking model.
        /// </summary>
        /// <param name="TrackingEntityIndex">[in] The index of the entity to set visibility of.</param>
        /// <param name="Show">true or false </param>
        void set_TrackingEntityDisplayed(int TrackingEntityIndex, [MarshalAs(UnmanagedType.U1)] bool Show);
        
        //*********************************************************************************
        /// <summary>
        /// Tells if a target composing an entity is displayed.  An entity is a coded target
        /// or a tracking model.
        /// </summary>
        /// <param name="TrackingEntityIndex">[in] The index of the entity.</param>
        /// <param name="TargetIndex">[in] The index of the target in the entity.</param>
        /// <returns>true if the target is displayed.</returns>
        [IndexerName("TargetDisplayed")]
        bool this[int TrackingEntityIndex, int TargetIndex]
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
            [param: MarshalAs(UnmanagedType.U1)]
            set;
        }

        //*********************************************************************************
        /// <summary>
        /// Adds a model to the tracking sequence
        /// </summary>
        /// <returns>void</returns>
        /// <exception cref="System.ApplicationException">
        /// The new tracking model to add to the sequence is not valid (ie: not enough points, 
        /// distance between targets....).  Use VXtrackTrackingModel_IsValid() to determine why 
        /// the model is rejected. 
        /// </exception>
        //*********************************************************************************
        void AddTrackingModel(ITrackingModel TrackingModel);


        //*********************************************************************************
        /// <summary>
        /// Adds a relationship between two models to the tracking sequence
        /// </summary>
        /// <returns>void</returns>
        /// <exception cref="System.ApplicationException">
        /// The relationship created is not valid (ie: too many matching targets within models). 
        /// </exception>
        //*********************************************************************************
        void AddTrackingModelRelation(ITrackingModel ObservedModel, ITrackingModel ReferenceModel);

        //*********************************************************************************
        /// <summary>
        /// Adds a coded target to the tracking sequence
        /// </summary>
        /// <param name="CodedTarget">[in] The coded target to add.</param>
        /// <returns>void</returns>
        //*********************************************************************************
        void AddCodedTarget(ITrackingCodedTarget CodedTarget);

        //*********************************************************************************
        /// <summary>
        /// Removes a tracking entity from the tracking sequence.
        /// </summary>
        /// <param name="TrackingEntityToRemove">[in] The tracking entity to remove.</param>
        //*********************************************************************************
        void RemoveTrackingEntity(ITrackingEntity TrackingEntityToRemove);

        //*********************************************************************************
        /// <summary>
        /// Removes all tracking entities from the tracking sequence.
        /// </summary>
        //*********************************************************************************
        void RemoveAllTrackingEntities();

        //*********************************************************************
        /// <summary>
        /// Returns the length of a sequence, i.e. the number of T and P entries.
        /// </summary>
        /// <returns>Returns the length of a sequence</returns>
        //*********************************************************************
        uint GetLength();

        //*********************************************************************
        /// <summary>
        /// Returns the time of the index passed in, i.e. the T time value.
        /// </summary>
        /// <returns>Time stamp of the index</returns>
        //*********************************************************************
        uint GetTime(uint Index);

        //*********************************************************************
        /// <summary>
        /// Returns the index closest to the time passed in.
        /// </summary>
        /// <returns>Returns the closest index</returns>
        //*********************************************************************
        uint GetIndex(uint Time);

        //*********************************************************************************
        // Temporal Data Access
        //*********************************************************************************
        /// <summary>
        /// Gets the position and orientation of the tracking entity at the given spatial location.
        /// </summary>
        /// <param name="TrackingEntity">[in] The tracking entity to query.</param>
        /// <param name="Index">[in] Spatial index.</param>
        /// <returns>Instance of IPose3d</returns>
        //*********************************************************************
        IPose3d GetPose(ITrackingEntity TrackingEntity, uint Index);

        //*********************************************************************
        /// <summary>
        /// Gets the positioning targets composing the tracking entity at the given spatial location.
        /// 
        /// The order of the targets is the same as the tracking entity targets.
        /// </summary>
        /// <param name="TrackingEntity">[in] The tracking entity to query.</param>
        /// <param name="Index">[in] Spatial index.</param>
        /// <returns>The positioning targets array</returns>
        //*********************************************************************
        IPositioningTargets[] GetPositioningTargets(ITrackingEntity TrackingEntity, uint Index);

        //*********************************************************************
        /// <summary>
        /// Gets the visibity state of tracking targets composing the tracking entity at the given spatial location. 
        /// </summary>
        /// <param name="TrackingEntity">[in] The tracking entity to query.</param>
        /// <param name="Index">[in] Spatial index.</param>
        /// <returns>O if targets are not visible, 1 if visible</returns>
        //*********************************************************************
        bool[] GetPositioningTargetsState(ITrackingEntity TrackingEntity, uint Index);

        //*********************************************************************
        /// <summary>
        /// Gets the total number of tracking targets that were detected at a given spatial location.
        /// </summary>
        /// <param name="TrackingEntity">[in] The tracking entity to query.</param>
        /// <param name="Index">[in] Spatial index.</param>
        /// <returns>The target count.</returns>
        //*********************************************************************
        int GetDetectedTargetCount(ITrackingEntity TrackingEntity, uint Index);

        //*********************************************************************
        /// <summary>
        /// Gets the IDs of tracking targets that were present and not assigned to a tracked object at the given spatial location. 
        /// </summary>
        /// <param name="Index">[in] Spatial index</param>
        /// <returns>The unmatched targets.</returns>
        //*********************************************************************
        ValueType[] GetUnmatchedTargets(uint Index);

        //*********************************************************************************
        // Special Data Access
        //*********************************************************************************

        //*********************************************************************
        /// <summary>
        /// Gets the position up till now of a tracking entity
        /// </summary>
        /// <param name="TrackingEntity">[in] The tracking entity to query.</param>
        /// <returns>Instance of IPose3d</returns>
        //*********************************************************************
        IPose3d GetLastPose(ITrackingEntity TrackingEntity);


        //*********************************************************************
        /// <summary>
        /// Gets the positioning targets composing the tracking entity up till now.
        /// 
        /// The order of the targets is the same as the tracking entity targets.
        /// </summary>
        /// <param name="TrackingEntity">[in] The tracking entity to query.</param>
        /// <returns>The positioning target array.</returns>
        //*********************************************************************
        IPositioningTargets[] GetLastPositioningTargets(ITrackingEntity TrackingEntity);

        //*********************************************************************
        /// <summary>
        /// Gets the visibity state of tracking targets composing the tracking entity up till now. 
        /// </summary>
        /// <param name="TrackingEntity">[in] The tracking entity to query.</param>
        /// <returns>O if targets are not visible, 1 if visible</returns>
        //*********************************************************************
        bool[] GetLastPositioningTargetsState(ITrackingEntity TrackingEntity);

        //*********************************************************************
        // Export Functions
        //*********************************************************************

        //*********************************************************************
        /// <summary>
        /// Exports the tracking sequence to a CSV file.
        /// 
        /// This interface works if the application, and VXelements are both connected
        /// to the same physical computer.
        /// </summary>
        /// <returns>void</returns>
        /// <exception cref="System.ApplicationException">
        /// File could not be saved
        /// </exception>
        //*********************************************************************
        void ExportToCsv(String FileName);
    }
}
