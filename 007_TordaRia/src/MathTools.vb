' Static 3D geometry helpers that take coordinates as separate Double arguments. AngleFrom3Points
' and VectorProduct start the same way: they build unit vectors from the middle point B toward A
' and toward C, then combine them differently. Determinant and Norm treat their arguments as
' vectors, and DistanceBetween2Points treats them as two points.
Option Strict On
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Management

Public Class MathTools

    ''' <summary>
    ''' Returns the angle at vertex B between B→A and B→C in degrees, rounded to NbDecimal places.
    ''' For A=(1,0,0), B=(0,0,0), C=(0,1,0) the dot product is 0 and the result is 90. If A or C
    ''' equals B, a length is zero, the division gives NaN, and the result is NaN.
    ''' </summary>
    Public Shared Function AngleFrom3Points(ByVal Xa As Double, ByVal Ya As Double, ByVal Za As Double, ByVal Xb As Double, ByVal Yb As Double, ByVal Zb As Double, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, Optional ByVal NbDecimal As Short = 3) As Double
        Dim A As Double
        Dim Cosine As Double
        Dim Xbc As Double

        Dim Xab, Xac As Double
        Dim Yab, Yac As Double
        Dim Zab, Zac As Double
        Dim Ab, Ac As Double
        Dim Ybc As Double
        Dim Zbc As Double

        Xab = Xa - Xb
        Yab = Ya - Yb
        Zab = Za - Zb
        Ab = Math.Sqrt(Xab * Xab + Yab * Yab + Zab * Zab)
        ' Despite the "ac" names, these hold the unit vector from B toward A.
        Xac = Xab / Ab
        Yac = Yab / Ab
        Zac = Zab / Ab

        Xbc = Xc - Xb
        Ybc = Yc - Yb
        Zbc = Zc - Zb

        Ac = Math.Sqrt(Xbc * Xbc + Ybc * Ybc + Zbc * Zbc)

        Xbc = Xbc / Ac
        Ybc = Ybc / Ac
        Zbc = Zbc / Ac

        Cosine = Xac * Xbc + Yac * Ybc + Zac * Zbc
        ' Rounding can push the dot product of two unit vectors just past ±1, where Acos would
        ' return NaN.
        Cosine = Math.Max(-1.0, Math.Min(1.0, Cosine))
        A = Math.Acos(Cosine) / Math.PI * 180
        Return Math.Round(A, NbDecimal)

    End Function

    ''' <summary>
    ''' Scalar triple product a·(b×c) of the three argument vectors; (1,0,0),(0,1,0),(0,0,1) gives
    ''' 1, and coplanar vectors give 0.
    ''' </summary>
    Public Shared Function Determinant(ByVal Xa As Double, ByVal Ya As Double, ByVal Za As Double, ByVal Xb As Double, ByVal Yb As Double, ByVal Zb As Double, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double) As Double

        Return Xa * (Yb * Zc - Yc * Zb) + Xb * (Yc * Za - Ya * Zc) + Xc * (Ya * Zb - Yb * Za)

    End Function

    Public Shared Function DistanceBetween2Points(ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Z2 As Double) As Double
        Dim Xb, Yb, Zb As Double

        Xb = X2 - X1
        Yb = Y2 - Y1
        Zb = Z2 - Z1
        ' Always rounded to three decimals, unlike Norm; (0,0,0) to (1,2,2) gives 3.
        Return Math.Round(Math.Sqrt((Math.Pow(Xb, 2) + Math.Pow(Yb, 2) + Math.Pow(Zb, 2))), 3)

    End Function

    Public Shared Function Norm(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Double

        Return Math.Sqrt(Math.Pow(X, 2) + Math.Pow(Y, 2) + Math.Pow(Z, 2))

    End Function

    Public Shared Function VectorProduct(ByVal Xa As Double, ByVal Ya As Double, ByVal Za As Double, ByVal Xb As Double, ByVal Yb As Double, ByVal Zb As Double, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, Optional ByVal NbDecimal As Short = 3) As Double
        Dim Yn, Zn As Double
        Dim Xm, Ym, Zm As Double
        Dim Xn As Double
        Dim Xab, Xac, Yab, Yac, Zab, Zac, Ab, Ac As Double
        Xab = Xa - Xb
        Yab = Ya - Yb
        Zab = Za - Zb
        Ab = Math.Sqrt(Xab * Xab + Yab * Yab + Zab * Zab)
        Xac = Xab / Ab
        Yac = Yab / Ab
        Zac = Zab / Ab
        Xm = Xc - Xb
        Ym = Yc - Yb
        Zm = Zc - Zb
        Ac = Math.Sqrt(Xm * Xm + Ym * Ym + Zm * Zm)
        Xn = Xm / Ac
        Yn = Ym / Ac
        Zn = Zm / Ac
        ' Sum of the three components of the cross product of the unit vectors B→A and B→C; the
        ' middle term is the negated Y component. B→A along X and B→C along Y give 0+0+1 = 1, and
        ' collinear points give 0.
        VectorProduct = Yac * Zn - Zac * Yn - (Xac * Zn - Zac * Xn) + (Xac * Yn - Yac * Xn)
        Return Math.Round(VectorProduct, NbDecimal)

    End Function

End Class
