''' <summary>
''' Generalised Hoek-Brown law, elastic-perfectly-plastic, on the return of MohrCoulombOpt.
''' Tension positive: with the major compression S1 = -smin and the minor S3 = -smax the surface is
''' S1 - S3 = sci (mb S3 / sci + s)^a. Flow follows the dilation angle psi as in MohrCoulombOpt.
''' Parameters as written by the soil dialog: E, v, a, s, mb, sci (uniaxial strength of the intact
''' rock), psi (radians), Kw.
''' </summary>
Public Class HoekBrown
    Inherits MohrCoulombOpt
    Dim a, s, mb, sci As Double

    Public Sub New(ByVal MATid, ByVal E, ByVal v, ByVal a, ByVal s, ByVal mb, ByVal sci, ByVal psi, ByVal Kw)
        MyBase.New(MATid, E, v, 0, 0, psi, Kw)
        ModelType = "HoekBrown"
        Me.a = a
        Me.s = s
        Me.mb = mb
        Me.sci = sci
    End Sub

    Public Overrides Function CopyMat()
        Return New HoekBrown(MATid, E, v, a, s, mb, sci, psi, Kw)
    End Function

    Private Function Base(ByVal smax As Double) As Double
        Return Math.Max(-mb * smax / sci + s, 0.000000000001)
    End Function

    Protected Overrides Function YieldF(ByVal smax As Double, ByVal smin As Double) As Double
        Return (smax - smin) - sci * Math.Pow(Base(smax), a) / fsApplied
    End Function

    Protected Overrides Sub YieldGrad(ByVal smax As Double, ByVal smin As Double, ByRef dfmax As Double, ByRef dfmin As Double)
        dfmax = 1 + a * mb * Math.Pow(Base(smax), a - 1) / fsApplied
        dfmin = -1
    End Sub

    Protected Overrides Function ApexStress() As Double
        Return s * sci / mb
    End Function

    ''' <summary>
    ''' Strength reduction scales the whole surface by 1/FS.
    ''' </summary>
    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)
        fsApplied = FS
    End Sub
End Class
