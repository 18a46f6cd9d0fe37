Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra.Factorization
Imports MathNet.Numerics.LinearAlgebra.Double
Imports System.Math

''' <summary>
''' Base for soil models. Every member here is a no-op, or returns 0 or "No stress", unless a
''' subclass overrides it. Callers therefore get 0 instead of an error from a model that lacks a
''' feature. Functions declared without As return Object.
''' </summary>
Public Class constitutiveLawOpt
    Public MATid As Integer
    Public IsYielded As Boolean = False 'for viscoplastic relaxation case
    Public Kw As Double 'water bulk modulus
    Public undrained As Boolean = False 'if doing undrained analysis or not
    Public SexcessPore As Double 'excess pore pressure
    Public SexcessPoreTemp As Double 'excess pore pressure temp
    ''' <summary>
    ''' Sn is ByRef so an override may replace the caller's array, not just fill it.
    ''' </summary>
    Public Overridable Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double) 'This is the core loop of the analysis

    End Sub
    Public Overridable Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)

    End Sub
    Public Overridable Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)

    End Sub
    Public Overridable Sub CalculationSn3D(ByRef de() As Double, ByRef Sn() As Double)

    End Sub
    Public Overridable Sub CalculationDn3Delastic(ByRef Dn(,) As Double)

    End Sub
    Public Overridable Sub CalculationDn3D(ByRef Dn(,) As Double)

    End Sub
    Public Overridable Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)

    End Sub
    Public Overridable Sub CalculationDnPrinc(ByRef Dn(,) As Double)

    End Sub
    ''' <summary>
    ''' No-op here, so SexcessPoreTemp is never committed unless a subclass update does it.
    ''' </summary>
    Public Overridable Sub update() 'ok----used to update temporary matrices. In case of lca case analysis the subloops are inside the update

    End Sub
    Public Overridable Sub updateRelaxationW(ByVal w As Double) 'ok----used only for viscoplastic relaxation analysis

    End Sub
    Public Overridable Function getStress() 'ok----to get stress from constitutive model
        Return 0
    End Function
    Public Overridable Function getStress3D() 'ok----to get stress from constitutive model
        Return 0
    End Function
    Public Overridable Function getPrincStress()
        Return 0
    End Function

    Public Overridable Function getGsec()
        Return 0
    End Function
    ''' <summary>
    ''' Adds Kw * de to the committed pressure. For example, SexcessPore = 10, de = -1e-4, Kw =
    ''' 2e6 gives -190. SexcessPore itself is left unchanged, so repeated calls in one step do
    ''' not accumulate. de is untyped, so the arithmetic is late bound.
    ''' </summary>
    Public Function getexcessPorePressure(ByVal de) 'ok----to get excess pore pressure from strain rate in entire model
        SexcessPoreTemp = (SexcessPore + de * Kw)
        Return SexcessPore + de * Kw
    End Function
    Public Overridable Function StateLocation()
        Return 0
    End Function

    Public Overridable Function DistanceToFailure()
        Return 0
    End Function

    Public Overridable Function LodeAngle()
        Return 0
    End Function

    Public Overridable Sub imposeStressStatePlainStrain(ByRef Sxx As Double, ByRef Syy As Double, ByRef Szz As Double, ByRef Sxy As Double)
        'outdated-----this function is used to impose a given stress state to the model. This is usefull for analysis of test cases (triaxial and oedometric tests)
    End Sub

    Public Overridable Sub imposeStressState3D(ByRef Simp As Double())
    End Sub

    Public Overridable Sub ModifyStrength(ByVal c As Double, ByVal phi As Double, ByVal psi As Double)
    End Sub

    Public Overridable Sub ModifyStrengthOnlyVals(ByVal c As Double, ByVal phi As Double, ByVal psi As Double)
    End Sub

    Public Overridable Sub changeMaterialsStrength(ByRef FS As Double)
    End Sub
    Public Overridable Function getstressStrainState()
        Return "No stress"
    End Function
    Public Overridable Sub overwritestressStrainState(ByRef words() As String, ByRef z As Integer)
    End Sub

End Class
