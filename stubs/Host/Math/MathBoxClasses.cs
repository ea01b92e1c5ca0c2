// Host stand-in: the plain managed classes behind PWIMATHBOXLib's coclasses. They do the real
// 3-D maths that the parts' results go through. Conventions (from the callers):
// - angles given to CreateRotation/CreateRotationAtPoint and returned by AngleVector are degrees;
//   the Euler angles EX, EY, EZ of a transform are radians (the callers multiply by 180/PI);
// - a transform T maps a point p to R.p + t; TransformFrom applies T, TransformTo applies T's
//   inverse; vectors take the rotation only;
// - EX, EY, EZ are fixed-axis angles: R = Rz(EZ).Ry(EY).Rx(EX) (turn about X, then Y, then Z);
// - the Create methods of Transform and SetCoordinates/Value/Unify/Reverse change the object in
//   place; MathToolbox returns new objects.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using pwiCOMGeometry;

namespace PWIMATHBOXLib
{
    /// <summary>Vector arithmetic on the coordinates of this library's objects.</summary>
    static class Geo
    {
        internal static double[] Coords(object o)
        {
            switch (o)
            {
                case IPoint3D p: return new[] { p.X, p.Y, p.Z };
                case IVector3D v: return new[] { v.I, v.J, v.K };
                case IUnitVector3D u: return new[] { u.I, u.J, u.K };
            }
            throw new ArgumentException("Not a point or vector of the math library: " + (o == null ? "Nothing" : o.GetType().Name));
        }

        internal static double Dot(double[] a, double[] b) => a[0] * b[0] + a[1] * b[1] + a[2] * b[2];

        internal static double Length(double[] a) => Math.Sqrt(Dot(a, a));

        internal static double[] Cross(double[] a, double[] b) =>
            new[] { a[1] * b[2] - a[2] * b[1], a[2] * b[0] - a[0] * b[2], a[0] * b[1] - a[1] * b[0] };

        internal static double[] Unit(double[] a)
        {
            double l = Length(a);
            if (l == 0 || double.IsNaN(l)) throw new ArgumentException("A zero-length vector has no direction.");
            return new[] { a[0] / l, a[1] / l, a[2] / l };
        }

        internal static TransformClass Tr(ITransform t) =>
            t as TransformClass ?? throw new ArgumentException("Not a transform of the math library.");
    }

    [ComVisible(true), Guid("D3F1E20A-E3B1-11D3-A051-0060B057490A"), ProgId("PWIMathBox.Point"), ClassInterface(ClassInterfaceType.None)]
    public class Point3DClass : Point3D, SPHERICALERRORMAPPINGLib.IPoint3D
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }

        public object Value { set { SetFrom(Geo.Coords(value)); } }

        public void SetCoordinates(double X, double Y, double Z)
        {
            this.X = X; this.Y = Y; this.Z = Z;
        }

        public void GetCoordinates(out double pX, out double pY, out double pZ)
        {
            pX = X; pY = Y; pZ = Z;
        }

        public double Magnitude => Geo.Length(Geo.Coords(this));

        public void TransformTo(ITransform transform) => Geo.Tr(transform).Inverse().Apply(this);

        internal void SetFrom(double[] c) => SetCoordinates(c[0], c[1], c[2]);
    }

    [ComVisible(true), Guid("D3F1E20C-E3B1-11D3-A051-0060B057490A"), ProgId("PWIMathbox.Vector3D"), ClassInterface(ClassInterfaceType.None)]
    public class Vector3DClass : Vector3D
    {
        public double I { get; set; }
        public double J { get; set; }
        public double K { get; set; }

        public object Value { set { SetFrom(Geo.Coords(value)); } }

        public void SetCoordinates(double I, double J, double K)
        {
            this.I = I; this.J = J; this.K = K;
        }

        /// <summary>A zero vector has no direction and stays zero.</summary>
        public void Unify()
        {
            double[] c = Geo.Coords(this);
            if (Geo.Length(c) > 0) SetFrom(Geo.Unit(c));
        }

        public double Magnitude => Geo.Length(Geo.Coords(this));

        internal void SetFrom(double[] c) => SetCoordinates(c[0], c[1], c[2]);
    }

    /// <summary>
    /// Coordinates are scaled to unit length when set; a zero vector (e.g. the normal of two
    /// parallel directions) has no direction and is kept as zero. A new one points along +Z.
    /// </summary>
    [ComVisible(true), Guid("D3F1E215-E3B1-11D3-A051-0060B057490A"), ProgId("PWIMathbox.UnitVector3D"), ClassInterface(ClassInterfaceType.None)]
    public class UnitVector3DClass : UnitVector3D, SPHERICALERRORMAPPINGLib.IUnitVector3D
    {
        double i, j, k = 1;

        public double I => i;
        public double J => j;
        public double K => k;
        public double B => j;

        public object Value { set { SetFrom(Geo.Coords(value)); } }

        public void SetCoordinates(double I, double J, double K) => SetFrom(new[] { I, J, K });

        public void Reverse()
        {
            i = -i; j = -j; k = -k;
        }

        public void TransformTo(ITransform transform) => Geo.Tr(transform).Inverse().Apply(this);

        internal void SetFrom(double[] c)
        {
            double[] u = Geo.Length(c) == 0 ? c : Geo.Unit(c);
            i = u[0]; j = u[1]; k = u[2];
        }
    }

    /// <summary>
    /// A rotation matrix R and a translation t; a new transform is the identity.
    /// </summary>
    [ComVisible(true), Guid("D3F1E20E-E3B1-11D3-A051-0060B057490A"), ProgId("PWIMathbox.Transform"), ClassInterface(ClassInterfaceType.None)]
    public class TransformClass : Transform
    {
        /// <summary>Rotation part, row-major: R[row, column].</summary>
        internal double[,] R = { { 1, 0, 0 }, { 0, 1, 0 }, { 0, 0, 1 } };
        /// <summary>Translation part.</summary>
        internal double[] T = { 0, 0, 0 };

        public IPoint3D origin
        {
            get
            {
                var p = new Point3DClass();
                p.SetFrom(T);
                return p;
            }
        }

        public double EX => Math.Atan2(R[2, 1], R[2, 2]);
        public double EY => Math.Atan2(-R[2, 0], Math.Sqrt(R[2, 1] * R[2, 1] + R[2, 2] * R[2, 2]));
        public double EZ => Math.Atan2(R[1, 0], R[0, 0]);

        public void CreateCopy(ITransform transform)
        {
            TransformClass src = Geo.Tr(transform);
            Set((double[,])src.R.Clone(), (double[])src.T.Clone());
        }

        public void CreateTranslation(object vector) =>
            Set(new double[,] { { 1, 0, 0 }, { 0, 1, 0 }, { 0, 0, 1 } }, Geo.Coords(vector));

        public void CreateInverse(ITransform transform)
        {
            TransformClass inv = Geo.Tr(transform).Inverse();
            Set(inv.R, inv.T);
        }

        public void CreateRotation(object axis, double angle) => Set(Rotation(axis, angle), new double[3]);

        /// <summary>Rotation about the axis through point: p -> R(p - c) + c.</summary>
        public void CreateRotationAtPoint(object axis, object point, double angle)
        {
            double[,] r = Rotation(axis, angle);
            double[] c = Geo.Coords(point);
            double[] rc = Mul(r, c);
            Set(r, new[] { c[0] - rc[0], c[1] - rc[1], c[2] - rc[2] });
        }

        public void TransformFrom(object entity) => Apply(entity);

        /// <summary>Applies this transform in place: points are rotated and moved, vectors rotated.</summary>
        internal void Apply(object entity)
        {
            switch (entity)
            {
                case Point3DClass p:
                    double[] q = Mul(R, Geo.Coords(p));
                    p.SetCoordinates(q[0] + T[0], q[1] + T[1], q[2] + T[2]);
                    break;
                case Vector3DClass v:
                    v.SetFrom(Mul(R, Geo.Coords(v)));
                    break;
                case UnitVector3DClass u:
                    u.SetFrom(Mul(R, Geo.Coords(u)));
                    break;
                default:
                    throw new ArgumentException("Not a point or vector of the math library.");
            }
        }

        /// <summary>this x other: other is applied first.</summary>
        internal TransformClass Compose(TransformClass other)
        {
            var r = new double[3, 3];
            for (int a = 0; a < 3; a++)
                for (int b = 0; b < 3; b++)
                    r[a, b] = R[a, 0] * other.R[0, b] + R[a, 1] * other.R[1, b] + R[a, 2] * other.R[2, b];
            double[] t = Mul(R, other.T);
            var result = new TransformClass();
            result.Set(r, new[] { t[0] + T[0], t[1] + T[1], t[2] + T[2] });
            return result;
        }

        /// <summary>The inverse: R^-1 and -R^-1.t. A singular matrix is refused.</summary>
        internal TransformClass Inverse()
        {
            double det = R[0, 0] * (R[1, 1] * R[2, 2] - R[1, 2] * R[2, 1])
                       - R[0, 1] * (R[1, 0] * R[2, 2] - R[1, 2] * R[2, 0])
                       + R[0, 2] * (R[1, 0] * R[2, 1] - R[1, 1] * R[2, 0]);
            if (Math.Abs(det) < 1e-12) throw new ArgumentException("The transform cannot be inverted.");
            var r = new double[3, 3];
            for (int a = 0; a < 3; a++)
                for (int b = 0; b < 3; b++)
                {
                    // cofactor of R[b, a] over the determinant
                    int r1 = (b + 1) % 3, r2 = (b + 2) % 3, c1 = (a + 1) % 3, c2 = (a + 2) % 3;
                    r[a, b] = (R[r1, c1] * R[r2, c2] - R[r1, c2] * R[r2, c1]) / det;
                }
            double[] t = Mul(r, T);
            var inv = new TransformClass();
            inv.Set(r, new[] { -t[0], -t[1], -t[2] });
            return inv;
        }

        internal void Set(double[,] r, double[] t)
        {
            R = r;
            T = t;
        }

        static double[] Mul(double[,] r, double[] v) => new[]
        {
            r[0, 0] * v[0] + r[0, 1] * v[1] + r[0, 2] * v[2],
            r[1, 0] * v[0] + r[1, 1] * v[1] + r[1, 2] * v[2],
            r[2, 0] * v[0] + r[2, 1] * v[1] + r[2, 2] * v[2]
        };

        /// <summary>Right-handed rotation by angle degrees about the axis (Rodrigues).</summary>
        static double[,] Rotation(object axis, double angle)
        {
            double[] u = Geo.Unit(Geo.Coords(axis));
            double a = angle * Math.PI / 180, c = Math.Cos(a), s = Math.Sin(a), C = 1 - c;
            double x = u[0], y = u[1], z = u[2];
            return new double[,]
            {
                { c + x * x * C, x * y * C - z * s, x * z * C + y * s },
                { y * x * C + z * s, c + y * y * C, y * z * C - x * s },
                { z * x * C - y * s, z * y * C + x * s, c + z * z * C }
            };
        }
    }

    [ComVisible(true), Guid("8E3D2B71-5C4A-4F19-A7E6-0B9C1D2E3F40"), ClassInterface(ClassInterfaceType.None)]
    public class planeClass : plane
    {
        readonly Point3DClass o = new Point3DClass();
        readonly Vector3DClass n = new Vector3DClass { K = 1 };

        public Point3D origin => o;
        public Vector3D NormalVector => n;
    }

    [ComVisible(true), Guid("D3F1E210-E3B1-11D3-A051-0060B057490A"), ProgId("PWIMathbox.MathToolbox"), ClassInterface(ClassInterfaceType.None)]
    public class MathToolboxClass : MathToolbox
    {
        /// <summary>A zero-length vector gives 0.</summary>
        public double AngleVector(object vector1, object vector2)
        {
            double[] a = Geo.Coords(vector1), b = Geo.Coords(vector2);
            if (Geo.Length(a) == 0 || Geo.Length(b) == 0) return 0;
            return Math.Atan2(Geo.Length(Geo.Cross(a, b)), Geo.Dot(a, b)) * 180 / Math.PI;
        }

        public Vector3D CrossProduct(object vector1, object vector2)
        {
            var v = new Vector3DClass();
            v.SetFrom(Geo.Cross(Geo.Coords(vector1), Geo.Coords(vector2)));
            return v;
        }

        public double DotProduct(object vector1, object vector2) => Geo.Dot(Geo.Coords(vector1), Geo.Coords(vector2));

        public double Distance(object point1, object point2)
        {
            double[] a = Geo.Coords(point1), b = Geo.Coords(point2);
            return Geo.Length(new[] { b[0] - a[0], b[1] - a[1], b[2] - a[2] });
        }

        public Point3D TranslatePoint(object point, object direction, double distance)
        {
            double[] p = Geo.Coords(point), u = Geo.Unit(Geo.Coords(direction));
            var r = new Point3DClass();
            r.SetCoordinates(p[0] + distance * u[0], p[1] + distance * u[1], p[2] + distance * u[2]);
            return r;
        }

        public Point3D ProjectPointOnLine(object point, object linePoint, object lineDirection)
        {
            double[] p = Geo.Coords(point), a = Geo.Coords(linePoint), u = Geo.Unit(Geo.Coords(lineDirection));
            double s = Geo.Dot(new[] { p[0] - a[0], p[1] - a[1], p[2] - a[2] }, u);
            var r = new Point3DClass();
            r.SetCoordinates(a[0] + s * u[0], a[1] + s * u[1], a[2] + s * u[2]);
            return r;
        }

        public object Transform(ITransform transform, object entity)
        {
            TransformClass t = Geo.Tr(transform);
            object copy;
            switch (entity)
            {
                case ITransform other:
                    return t.Compose(Geo.Tr(other));
                case IPoint3D _:
                    copy = new Point3DClass { Value = entity };
                    break;
                case IUnitVector3D _:
                    copy = new UnitVector3DClass { Value = entity };
                    break;
                default:
                    copy = new Vector3DClass { Value = entity };
                    break;
            }
            t.Apply(copy);
            return copy;
        }

        public Transform MultiplyTransform(ITransform transform1, ITransform transform2) =>
            Geo.Tr(transform1).Compose(Geo.Tr(transform2));
    }

    /// <summary>
    /// A CMM point: the probe centre and the outer-material direction, both live objects.
    /// </summary>
    [ComVisible(true), Guid("D3F1E216-E3B1-11D3-A051-0060B057490A"), ProgId("PWIMATHBox.CMMPoint"), ClassInterface(ClassInterfaceType.None)]
    public class CMMPointClass : CMMPoint, SPHERICALERRORMAPPINGLib.ICMMPoint
    {
        internal readonly Point3DClass centre = new Point3DClass();
        internal readonly Vector3DClass direction = new Vector3DClass();

        public IVector3D OuterMaterialDirection => direction;
        public IPoint3D ProbeCenter => centre;

        /// <summary>Copies another CMM point.</summary>
        public object Value
        {
            set
            {
                var src = (ICMMPoint)value;
                centre.Value = src.ProbeCenter;
                direction.Value = src.OuterMaterialDirection;
            }
        }
    }

    /// <summary>A 1-based collection of CMM points.</summary>
    [ComVisible(true), Guid("5B7E9C13-2D4F-4A86-8E01-C3F5A7B9D2E6"), ClassInterface(ClassInterfaceType.None)]
    public class CMMPointsClass : CMMPoints, SPHERICALERRORMAPPINGLib.ICMMPoints
    {
        readonly List<CMMPointClass> points = new List<CMMPointClass>();

        public ICMMPoint this[int Index] => points[Index - 1];
        public int Count => points.Count;
        public double ProbeDiameter { get; set; }

        public IEnumerator GetEnumerator() => points.GetEnumerator();

        public void AddXYZIJK(double X, double Y, double Z, double I, double J, double K)
        {
            var p = new CMMPointClass();
            p.centre.SetCoordinates(X, Y, Z);
            p.direction.SetCoordinates(I, J, K);
            points.Add(p);
        }

        /// <summary>Applies the transform to every probe centre and direction.</summary>
        public void TransformFrom(ITransform transform)
        {
            TransformClass t = Geo.Tr(transform);
            foreach (CMMPointClass p in points)
            {
                t.Apply(p.centre);
                t.Apply(p.direction);
            }
        }

        /// <summary>Replaces the contents with copies of the source's points and its probe diameter.</summary>
        public void CopyFrom(ICMMPoints srcCollection)
        {
            var copies = new List<CMMPointClass>();
            foreach (ICMMPoint src in srcCollection)
                copies.Add(new CMMPointClass { Value = src });
            points.Clear();
            points.AddRange(copies);
            ProbeDiameter = srcCollection.ProbeDiameter;
        }
    }
}
