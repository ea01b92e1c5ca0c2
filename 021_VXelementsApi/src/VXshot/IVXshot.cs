/*
 * Exposes shooting start, stop and model-change events, the target points as single-precision
 * values, and showing the shooting window.
 */
namespace VXelementsApi.VXshot
{
    public interface IVXshot
    {
        VXevent ShootingStartedEvent
        {
            get;
        }

        VXevent ShootingStoppedEvent
        {
            get;
        }

        VXevent ModelChangedEvent
        {
            get;
        }

        VXelementsApi.Types.Point3dFloat[] GetTargets();

        void ShowShootingWindow();
    }
}
