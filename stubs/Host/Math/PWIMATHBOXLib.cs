// Host stand-in: declarations of the host's maths library PWIMATHBOXLib (points, vectors, unit
// vectors, transforms, planes, CMM points and the math toolbox), in the shape the parts use. The
// types the parts create with New are [ComImport, CoClass] interfaces over the plain managed
// classes in MathBoxClasses.cs, which do the real 3-D maths.
using System;
using System.Runtime.InteropServices;

namespace PWIMATHBOXLib
{
    /// <summary>
    /// Document units. 0 is inches: 008, 012 and 015 read 0 as inch, and 015 writes 1 for millimetres; 013
    /// spells the inch value PWI_UNIT_INCH.
    /// </summary>
    public enum PWI_Units
    {
        units_INCHES = 0,
        units_MILLIMETRES = 1,
        PWI_UNIT_INCH = 0
    }

    [ComImport, Guid("1609CF86-4A50-11D2-8410-C0FD0D000000"), CoClass(typeof(Point3DClass))]
    public interface Point3D : pwiCOMGeometry.IPoint3D { }

    [ComImport, Guid("D3F1E20B-E3B1-11D3-A051-0060B057490A"), CoClass(typeof(Vector3DClass))]
    public interface Vector3D : pwiCOMGeometry.IVector3D { }

    [ComImport, Guid("1609CF87-4A50-11D2-8410-C0FD0D000000"), CoClass(typeof(UnitVector3DClass))]
    public interface UnitVector3D : pwiCOMGeometry.IUnitVector3D { }

    [ComImport, Guid("D3F1E20D-E3B1-11D3-A051-0060B057490A"), CoClass(typeof(TransformClass))]
    public interface Transform : pwiCOMGeometry.ITransform { }

    [ComImport, Guid("9A9022C4-FE56-11D3-A054-0060B057490A"), CoClass(typeof(CMMPointClass))]
    public interface CMMPoint : pwiCOMGeometry.ICMMPoint { }

    [ComImport, Guid("9A9022C5-FE56-11D3-A054-0060B057490A"), CoClass(typeof(CMMPointsClass))]
    public interface CMMPoints : pwiCOMGeometry.ICMMPoints { }

    /// <summary>
    /// A plane through origin with normal NormalVector; both are the plane's own live objects, so
    /// plane.origin.SetCoordinates and plane.NormalVector.Value = ... change the plane. The normal
    /// is kept as given (not scaled to unit length).
    /// </summary>
    [ComImport, Guid("6C1A7E52-3B0D-4F8E-9A61-2E7C5D0B9F31")]
    public interface Iplane
    {
        Point3D origin { get; }
        Vector3D NormalVector { get; }
    }

    [ComImport, Guid("6C1A7E52-3B0D-4F8E-9A61-2E7C5D0B9F31"), CoClass(typeof(planeClass))]
    public interface plane : Iplane { }

    /// <summary>
    /// Geometry functions. Arguments typed object take any point, vector or unit vector of this
    /// library. Angles are returned in degrees; new objects are returned, the arguments are left
    /// unchanged.
    /// </summary>
    [ComImport, Guid("2F4B8D6A-91C3-4E57-B0A2-7D3E6F1C8A45")]
    public interface IMathToolbox
    {
        /// <summary>Unsigned angle between two directions, 0 to 180 degrees.</summary>
        double AngleVector(object vector1, object vector2);
        Vector3D CrossProduct(object vector1, object vector2);
        double DotProduct(object vector1, object vector2);
        double Distance(object point1, object point2);
        /// <summary>point moved distance along the direction (taken at unit length).</summary>
        Point3D TranslatePoint(object point, object direction, double distance);
        /// <summary>Foot of the perpendicular from point to the line through linePoint along lineDirection.</summary>
        Point3D ProjectPointOnLine(object point, object linePoint, object lineDirection);
        /// <summary>transform applied to entity: a transform gives transform x entity, a point or vector its transformed copy.</summary>
        object Transform(pwiCOMGeometry.ITransform transform, object entity);
        /// <summary>The product transform1 x transform2: transform2 is applied first.</summary>
        PWIMATHBOXLib.Transform MultiplyTransform(pwiCOMGeometry.ITransform transform1, pwiCOMGeometry.ITransform transform2);
    }

    [ComImport, Guid("2F4B8D6A-91C3-4E57-B0A2-7D3E6F1C8A45"), CoClass(typeof(MathToolboxClass))]
    public interface MathToolbox : IMathToolbox { }

    /// <summary>
    /// Named only as a parameter type by 003's probe-calibration wrapper.
    /// </summary>
    public interface EntityFromPoints { }

    /// <summary>
    /// Creation by CLSID for the parts that named the classes by CLSID: Type.GetTypeFromCLSID with
    /// Activator.CreateInstance aborts Mono, so callers come here. Returns Nothing for a CLSID
    /// that is not one of this library's.
    /// </summary>
    public static class MathBoxFactory
    {
        static readonly Type[] classes =
        {
            typeof(Point3DClass), typeof(Vector3DClass), typeof(UnitVector3DClass),
            typeof(TransformClass), typeof(MathToolboxClass), typeof(CMMPointClass)
        };

        public static object CreateByClsid(Guid clsid)
        {
            foreach (Type t in classes)
                if (t.GUID == clsid) return Activator.CreateInstance(t);
            return null;
        }
    }
}
