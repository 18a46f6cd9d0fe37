''' <summary>
''' Does not inherit uniaxialLaw and defines no behaviour, so it cannot stand in for a spring law.
''' </summary>
Public Class UniaxialMultipleLinearKinematic
	Public Fp(), Up() As Double

End Class
