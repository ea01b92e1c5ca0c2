using System.Runtime.InteropServices;

namespace VXelementsApi.VXtrack
{
    /// <summary>
    /// ITrackingParameters allow to get, test and set the tracking parameters.
    /// 
    /// Each main tracking parameter has its sub interface. If the tracking
    /// parameters are not valid when calling Apply(), a valid value will be
    /// selected.
    /// 
    /// In order to test the hardware synchronization parameters, aguments use
    /// numeric type.
    /// </summary>
    public interface ITrackingParameters
    {
        //*********************************************************************************
        // Events
        //*********************************************************************************

        //*********************************************************************************
        /// <summary>
        /// Event used to notify the application that the tracking parameters have chanted.
        /// This event is raised when the IsParametersChanged property is set to
        /// true. The property is set to true as soon as a parameter is changed
        /// and ParametersChangedEvent is trigged.
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        VXevent ParametersChangedEvent
        {
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// Event used to notify the application that the tracking sequence has been
        /// updated. This event is occurs when tracking parameters regirtered
        /// using Apply() method, possibly changing the tracking data length.
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        VXevent ParametersUpdatedEvent
        {
            get;
        }

        //*********************************************************************************
        // Tracking parameters interface
        //*********************************************************************************

        //*********************************************************************************
        /// <summary>
        /// Indicates whether some parameters are different from the default parameters, or if parameters
        /// have changed since last ParameterChangedEvent.
        /// </summary>
        /// <remarks>
        /// The value is set to true as soon as one parameter has changed, that is as soon as
        /// ParameterChanged event is triggered, and stay true until Apply() or Default() method
        /// is called.
        /// </remarks>
        /// <returns>void</returns>
        //*********************************************************************************
        bool IsParametersChanged
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// Applies new parameters
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        void Apply();

        //*********************************************************************************
        /// <summary>
        /// Cancels any changes made and returns to the last parameters that were transmitted with Apply().
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        void Cancel();

        /// <summary>
        /// read/write - Indicates whether a maximum number of frames to track must be set 
        /// </summary>
        /// <remarks>
        ///Concerns a couple of features: a minimum acceptable quality of the tracking to stop the process, and an event triggered at the end of tracking to capture the results.
        ///
        ///The value is read-only in diagnosis mode. See ApplyDiagnosisParameters().
        ///
        ///The available value range is [0, 1].
        ///</remarks>
        /// <returns>void</returns>
        //*********************************************************************************
        bool LimitSequenceLength
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
            [param: MarshalAs(UnmanagedType.U1)]
            set;
        }

        //*********************************************************************************
        /// <summary>
        /// read/write - Maximum size of a sequence of tracking data
        /// </summary>
        /// <remarks>
        ///The value is read-only if isLimitSequenceLength() returns false.
        ///
        ///The value is read-only in diagnosis mode. See ApplyDiagnosisParameters().
        ///
        ///The available value range is [50, 100000].
        ///</remarks>
        /// <returns>void</returns>
        //*********************************************************************************
        uint MaximumSequenceLength
        {
            get;
            set;
        }

        //*********************************************************************************
        /// <summary>
        /// read/write - Indicates whether the tracking process must stop when the maximum number of frames is reached
        /// </summary>
        /// <remarks>
        ///A true value is equal to TriggerActionSet.StopOnSequenceMaximumLength in the legacy API.
        ///A false value is equal to TriggerActionSet.RestartOnSequenceMaximumLength in the legacy API.
        ///
        ///The value is read-only if getLimitSequenceLength() returns false.
        ///
        ///The value is read-only in diagnosis mode. See ApplyDiagnosisParameters().
        ///</remarks>
        /// <returns>void</returns>
        //*********************************************************************************
        bool StopAfterMaximumSequenceLengthReached
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
            [param: MarshalAs(UnmanagedType.U1)]
            set;
        }

        //*********************************************************************************
        /// <summary>
        /// read/write - Sensor synchronization mode.
        /// </summary>
        /// <remarks>
        ///Used for controlling software on external devices, depending on VXtrack's tracking process or tracking status
        ///
        ///If the device is Master, it generates frame capture triggers and transmits them to the Slave devices.
        ///
        ///If the device is Slave, it receives frame capture triggers from the Master.
        ///
        ///If the device is alone, this parameter is not taken into account.
        ///
        ///
        ///The value is set to TriggerType.Master in diagnosis mode.
        ///
        ///The value is read-only in diagnosis mode. See ApplyDiagnosisParameters().
        ///</remarks>
        /// <returns>void</returns>
        //*********************************************************************************
        TriggerType TriggerType
        {
            get;
            set;
        }

        //*********************************************************************************
        /// <summary>
        /// read/write - Polarity of the synchronization signal.
        /// </summary>
        /// <remarks>
        ///Also known as trigger signal polarity.
        ///
        ///The value is set to TriggerPolarityType.Low in diagnosis mode.
        ///
        ///The value is read-only in diagnosis mode. See ApplyDiagnosisParameters().
        ///</remarks>
        /// <returns>void</returns>
        //*********************************************************************************
        TriggerPolarityType TriggerPolarity
        {
            get;
            set;
        }

        //*********************************************************************************
        /// <summary>
        /// read/write - Acquisition rate
        /// </summary>
        /// <remarks>
        ///The value is set to 1000 in diagnosis mode.
        ///
        ///The value is read-only in diagnosis mode. See ApplyDiagnosisParameters().
        ///
        ///Unit: Hertz
        ///
        ///Available range: [1, 1000]. When bit depth is greater than 12 bits, upper limit is 900 Hz.
        ///</remarks>
        /// <returns>void</returns>
        //*********************************************************************************
        float AcquisitionRate
        {
            get;
            set;
        }

        //*********************************************************************************
        /// <summary>
        /// read/write - Sampling factor
        /// </summary>
        /// <remarks>
        ///Refer to the documentation for more information on the sampling and filtering processes.
        ///
        ///The value is read-only if isSamplingOnMasterSupported() returns false.
        ///
        ///The value is set to 1 if it is supported, but not in diagnosis mode.
        ///
        ///The value is read-only in diagnosis mode. See ApplyDiagnosisParameters().
        ///
        ///The available value range is [1, 5]
        ///</remarks>
        /// <returns>void</returns>
        //*********************************************************************************
        int SamplingFactor
        {
            get;
            set;
        }

        //*********************************************************************************
        /// <summary>
        /// read/write - Temporal filter size.
        /// </summary>
        /// <remarks>
        ///Refer to the documentation for more information on the sampling and filtering processes.
        ///
        ///The value is read-only if isFilterOnMasterSupported() returns false.
        ///
        ///The value is set to 1 if it is supported, but not in diagnosis mode.
        ///
        ///The value is read-only in diagnosis mode. See ApplyDiagnosisParameters().
        ///
        ///The available value range is [1, 7].
        ///</remarks>
        /// <returns>void</returns>
        //*********************************************************************************
        int FilterSize
        {
            get;
            set;
        }

        //*********************************************************************************
        /// <summary>
        /// read-only - Indicates whether this device supports a starting trigger input.
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        bool IsTrigInSupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// read-only - Indicates whether this device allows to modify the polarity of the synchronization signal. 
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        bool IsPolaritySupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// read-only - Indicates whether this device generates a trigger on a specific output, synchronous to tracking status.
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        bool IsSampledTrigOutSupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// read-only - Indicates whether this device supports modification of the sampling factor value. 
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        bool IsSamplingOnMasterSupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// read-only - Indicates whether this device supports sampling activation signal input.
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        bool IsSamplingOnSlaveSupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// read-only - Indicates whether this device supports modification of the filter size value. 
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        bool IsFilterOnMasterSupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// read-only - Indicates whether this device supports filtering activation signal input.
        /// </summary>
        /// <returns>void</returns>
        //*********************************************************************************
        bool IsFilterOnSlaveSupported
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        //*********************************************************************************
        /// <summary>
        /// Retreives the sampling rate corresponding to the current sampling factor and the acquisition rate.
        /// </summary>
        /// <remarks>Unit: Hertz</remarks>
        //*********************************************************************************
        float GetSamplingRate();

        //*********************************************************************************
        /// <summary>
        /// Retreives the filtering duration corresponding to the current filter size and sampling factor.
        /// </summary>
        /// <remarks>Unit: seconds</remarks>
        //*********************************************************************************
        float GetFilterDuration();
    }
}
