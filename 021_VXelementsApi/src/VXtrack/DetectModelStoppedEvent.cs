namespace VXelementsApi.VXtrack
{
    /// <summary>
    /// The detect model stopped event; it hands on the new tracking model.
    /// </summary>
    public interface DetectModelStoppedEvent : VXeventBase<DetectModelStoppedEventInvoker>
    {
    }
}
