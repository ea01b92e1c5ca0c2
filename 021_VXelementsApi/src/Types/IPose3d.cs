using System.Runtime.InteropServices;

namespace VXelementsApi.Types
{
    /// <summary>
    /// Describes a 3D pose as a raw double array, translation and rotation points and a validity
    /// flag, with methods that map a point through the pose.
    /// </summary>
    public interface IPose3d
    {
        double[] Pose 
        {
            get;
        }
        
        Point3dDouble Translation
        {
            get;
        }
        
        Point3dDouble Rotation
        {
            get;
        }

        bool Valid
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }

        Point3dDouble TransformPoint(ref Point3dDouble PointToTransform);
        Point3dDouble RotatePoint(ref Point3dDouble PointToRotate);
    }
}
