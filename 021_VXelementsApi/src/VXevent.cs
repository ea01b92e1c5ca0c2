namespace VXelementsApi
{
    /// <summary>
    /// A VXelements event that carries no data; handlers are VXeventInvoker objects.
    /// </summary>
    public interface VXevent : VXeventBase<VXeventInvoker>
    {
    }
}
