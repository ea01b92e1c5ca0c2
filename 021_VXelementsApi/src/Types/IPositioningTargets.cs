/*
 * Holds one positioning target as a read-write center and normal; tracking models and sequences
 * pass arrays of it.
 */
namespace VXelementsApi.Types
{
    public interface IPositioningTargets
    {
        //*********************************************************************
        // Properties
        //*********************************************************************

        Point3dFloat Center
        {
            get;
            set;
        }

        Point3dFloat Normal
        {
            get;
            set;
        }
    }
}
