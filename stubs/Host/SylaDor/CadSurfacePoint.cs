// Host stand-in: a point on the loaded CAD, for FindClosestPoint when the document has no surface points.
// The stand-in keeps no CAD surfaces, only each CAD file's bounding box, so the point is projected on the
// nearest face of that box and takes the face's outward normal.
using PWIMATHBOXLib;

namespace SylaDor
{
    public class CadSurfacePoint : ISurfacePoint
    {
        private readonly Point3DClass m_point = new Point3DClass();
        private readonly UnitVector3DClass m_normal = new UnitVector3DClass();

        public pwiCOMGeometry.IPoint3D Point => m_point;
        public UnitVector3D Normal => m_normal;

        internal static CadSurfacePoint Nearest(CADFiles files, double x, double y, double z)
        {
            CadSurfacePoint best = null;
            double bestD = double.MaxValue;
            double[] p = { x, y, z };
            foreach (CADFileClass f in files)
            {
                var box = (BoundingBoxClass)f.BoundingBox;
                double[] lo = { box.MinPoint.X, box.MinPoint.Y, box.MinPoint.Z }, hi = { box.MaxPoint.X, box.MaxPoint.Y, box.MaxPoint.Z };
                for (int axis = 0; axis < 3; axis++)
                    for (int side = -1; side <= 1; side += 2)
                    {
                        double d = System.Math.Abs(p[axis] - (side < 0 ? lo[axis] : hi[axis]));
                        if (d >= bestD) continue;
                        bestD = d;
                        best = new CadSurfacePoint();
                        double[] q = (double[])p.Clone();
                        q[axis] = side < 0 ? lo[axis] : hi[axis];
                        best.m_point.SetCoordinates(q[0], q[1], q[2]);
                        best.m_normal.SetCoordinates(axis == 0 ? side : 0, axis == 1 ? side : 0, axis == 2 ? side : 0);
                    }
            }
            return best;
        }
    }
}
