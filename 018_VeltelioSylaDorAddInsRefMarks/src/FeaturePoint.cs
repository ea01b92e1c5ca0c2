/*
 * Holds one named point with its actual and nominal 3D positions and a lower and upper tolerance;
 * one constructor builds defaults, the other takes every value from its arguments.
 */
namespace Veltelio.SylaDor.AddIns.RefMarks
{
    public class FeaturePoint
    {
        public string name;
        public PWIMATHBOXLib.Point3D actualPosition;
        public PWIMATHBOXLib.Point3D nominalPosition;
        public double dLowerTolerance;
        public double dUpperTolerance;

        public FeaturePoint()
        {
            this.name = "";
            this.actualPosition = new PWIMATHBOXLib.Point3D();
            // Both new points are set to the origin through the pwiCOMGeometry.IPoint3D interface,
            // and the default band runs from -0.1 to 0.1.
            this.nominalPosition = new PWIMATHBOXLib.Point3D();
            ((pwiCOMGeometry.IPoint3D)this.actualPosition).SetCoordinates(0.0, 0.0, 0.0);
            ((pwiCOMGeometry.IPoint3D)this.nominalPosition).SetCoordinates(0.0, 0.0, 0.0);
            this.dLowerTolerance = -0.1;
            this.dUpperTolerance =  0.1;
        }

        public FeaturePoint(ref string pointName, ref PWIMATHBOXLib.Point3D actPosition, ref PWIMATHBOXLib.Point3D nomPosition, double dLTol, double dUTol)
        {
            // The ref parameters are only read; nothing is assigned back to the caller's
            // variables.
            this.name = pointName;
            this.actualPosition = actPosition;
            this.nominalPosition = nomPosition;
            this.dLowerTolerance = dLTol;
            this.dUpperTolerance = dUTol;
        }
    }
}
