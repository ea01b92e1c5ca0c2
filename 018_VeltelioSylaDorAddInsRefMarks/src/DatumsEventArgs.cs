/*
 * Carries a datum's name, X, Y and Z coordinates and tolerance as event data; the constructor
 * copies each argument into its matching public field.
 */
using System;
namespace Veltelio.SylaDor.AddIns.RefMarks
{
    public class DatumsEventArgs : EventArgs
    {
        public string m_szDatumName;
        public double m_X;
        public double m_Y;
        public double m_Z;
        public double m_dTolerance;

        public DatumsEventArgs(string szDatumName, double X, double Y, double Z, double dTolerance) : base()
        {
            m_szDatumName = szDatumName;
            m_X = X;
            m_Y = Y;
            m_Z = Z;
            m_dTolerance = dTolerance;
        }
    }
}
