namespace VXelementsApi.VXprobe
{
    /// <summary>
    /// The single probing measurement event of the Probing Form.
    /// </summary>
    public interface SingleProbingMeasurementEvent : VXeventBase<SingleProbingMeasurementEventInvoker>
    {
    }

    /// <summary>
    /// The multiple probing measurements event of the Probing Form.
    /// </summary>
    public interface MultipleProbingMeasurementsEvent : VXeventBase<MultipleProbingMeasurementsEventInvoker>
    {
    }
}
