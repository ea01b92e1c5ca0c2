using System;

namespace VXelementsApi.Types
{
    /// <summary>
    /// Point3dFloat consists of three floats, X, Y, and Z. The X, Y, and Z fields can be accessed
    /// through their name and with an index. X is index=0, Y is index=1, and Z is index=2.
    /// </summary>
    [Serializable()]
    public struct Point3dFloat
    {
        public float X, Y, Z;
        public Point3dFloat(float pX, float pY, float pZ)
        {
            this.X = pX;
            this.Y = pY;
            this.Z = pZ;
        }

        /// <summary>
        /// Retrieves a specific dimension from the point. Index=0 is X, Index=1 is Y, Index=2 is Z.
        /// </summary>
        public float this[int Index]
        {
            // Read-only, so coordinates change only through the public fields or the constructor.
            get
            {
                switch (Index)
                {
                    case 1: return this.Y;
                    case 2: return this.Z;
                    // Any index other than 1 or 2, including negative or out-of-range values,
                    // returns X instead of throwing.
                    default: return this.X;
                }
            }
        }
    }
}
