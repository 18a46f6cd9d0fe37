Namespace DEEPEX2014
''' <summary>
''' A uniaxial material of the nonlinear p-y pile model (PyPile). Each kind (steel, concrete,
''' confined concrete) keeps its input here and writes its own OpenSees uniaxialMaterial line
''' under the given tag in printmaterial.
''' </summary>
Public MustInherit Class material
    Public id As Integer
    ' steel
    Public fy As Double
    Public Es As Double
    ' concrete
    Public fc As Double
    Public eps0 As Double
    Public Ec As Double
    ' confining steel section
    Public SectionType As Integer
    Public Dsection As Double
    Public tSection As Double

    Public Overridable Sub inputsteel(ByVal fy As Double, ByVal E As Double)
        Me.fy = fy
        Me.Es = E
    End Sub
    Public Overridable Sub inputconcrete(ByVal fc As Double, ByVal eps0 As Double, ByVal E As Double)
        Me.fc = fc
        Me.eps0 = eps0
        Me.Ec = E
    End Sub
    ''' <summary>Concrete confined by a steel tube of diameter (or side) D and wall t.</summary>
    Public Overridable Sub inputconfinedConcrete(ByVal fc As Double, ByVal eps0 As Double, ByVal E As Double, ByVal fy As Double, ByVal SectionType As Integer, ByVal D As Double, ByVal t As Double)
        inputconcrete(fc, eps0, E)
        Me.fy = fy
        Me.SectionType = SectionType
        Me.Dsection = D
        Me.tSection = t
    End Sub

    Public MustOverride Sub printmaterial(ByVal tag As Integer)
End Class
End Namespace
