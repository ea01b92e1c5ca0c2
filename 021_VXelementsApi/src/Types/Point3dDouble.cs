using System;

namespace VXelementsApi.Types
{
    /// <summary>
    /// A structure to represent a 3D point composed of double-floating precision values
    /// </summary>
    [Serializable]
    public struct Point3dDouble
    {
        //*********************************************************************
        // Member variables
        //*********************************************************************

        public double X;
        public double Y;
        public double Z;

        //*********************************************************************
        /// <summary>
        /// Constructs a point from its three coordinates
        /// </summary>
        //*********************************************************************
        public Point3dDouble( double pX, double pY, double pZ )
        {
            X = pX;
            Y = pY;
            Z = pZ;
        }

        
        //*********************************************************************
        // Access operator
        //*********************************************************************

        public double this[ int Index ]
        {
            get
            {
                switch( Index )
                {
                    case 2:
                        return Z;
                    case 1:
                        return Y;
                    default:
                        return X;
                }
            }
        }
    }
}
