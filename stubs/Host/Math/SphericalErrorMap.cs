// Host stand-in: the host's spherical error-mapping object (SPHERICALERRORMAPPINGLib), created through
// Application.CreateLocalObject("SphericalErrorMapping.SphericalErrorMap"). It corrects CMM points by a probe's
// spherical error map: the probe's radial error for each direction of the sphere of probing directions.
// Map file (.pem), plain text: one mapped direction a line, "I J K E" (the outer-material direction, taken at unit
// length, and the error E in millimetres, dot decimals, blanks between); blank lines and lines starting with # are
// skipped. The error of a point is that of its direction, interpolated between the mapped directions by inverse
// squared angle (a mapped direction gives its own E). Correcting moves the probe centre back by the error:
// centre - E * direction.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace SPHERICALERRORMAPPINGLib
{
    [ComVisible(true), ProgId("SphericalErrorMapping.SphericalErrorMap")]
    public class SphericalErrorMapClass
    {
        private readonly List<double[]> m_map = new List<double[]>();

        /// The number of mapped directions.
        public int Count => m_map.Count;

        /// Reads a .pem map file; a file without any mapped direction is refused.
        public void Load(string fileName)
        {
            m_map.Clear();
            foreach (string raw in File.ReadAllLines(SylaDor.DocumentFile.LocalPath(fileName)))
            {
                string line = raw.Trim();
                if (line.Length == 0 || line.StartsWith("#")) continue;
                double[] v = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries)
                    .Select(s => double.Parse(s, CultureInfo.InvariantCulture)).ToArray();
                if (v.Length != 4) throw new FormatException(fileName + ": a mapped direction needs I J K E: " + line);
                double l = Math.Sqrt(v[0] * v[0] + v[1] * v[1] + v[2] * v[2]);
                if (l == 0) throw new FormatException(fileName + ": a zero direction: " + line);
                m_map.Add(new[] { v[0] / l, v[1] / l, v[2] / l, v[3] });
            }
            if (m_map.Count == 0) throw new FormatException(fileName + " holds no mapped direction");
        }

        /// The error for a direction (I, J, K).
        public double Error(double i, double j, double k)
        {
            double l = Math.Sqrt(i * i + j * j + k * k);
            if (l == 0 || m_map.Count == 0) return 0.0;
            double sumW = 0, sumWE = 0;
            foreach (double[] m in m_map)
            {
                double angle = Math.Acos(Math.Max(-1.0, Math.Min(1.0, (i * m[0] + j * m[1] + k * m[2]) / l)));
                if (angle < 1e-9) return m[3];
                double w = 1.0 / (angle * angle);
                sumW += w;
                sumWE += w * m[3];
            }
            return sumWE / sumW;
        }

        /// Corrects every point of the collection in place by the error of its outer-material direction.
        public void Correct(pwiCOMGeometry.ICMMPoints points)
        {
            foreach (pwiCOMGeometry.ICMMPoint p in points)
            {
                var d = p.OuterMaterialDirection;
                double l = Math.Sqrt(d.I * d.I + d.J * d.J + d.K * d.K);
                if (l == 0) continue;
                double e = Error(d.I, d.J, d.K);
                var c = p.ProbeCenter;
                c.SetCoordinates(c.X - e * d.I / l, c.Y - e * d.J / l, c.Z - e * d.K / l);
            }
        }
    }
}
