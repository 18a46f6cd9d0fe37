''' <summary>
''' Base uniaxial law: its overridables return zero force and stiffness, copy only MATid and commit
''' nothing. getK falls back on getKel.
''' </summary>
Public Class uniaxialLaw
	Public MATid As Integer

	Public Overridable Function copyMe()
		Dim a As New uniaxialLaw With {.MATid = MATid}
		Return a
	End Function

	Public Overridable Function getF(ByRef du As Double) As Double
		Return 0.0
	End Function

	Public Overridable Function getKel() As Double
		Return 0.0
	End Function

	Public Overridable Function getK(ByRef du As Double) As Double
		Return getKel()
	End Function

	Public Overridable Sub update()

	End Sub

End Class
