''' <summary>
''' Piecewise-linear elastic force-displacement law over the point pairs U and P, with a committed
''' displacement Uo. getF stores the trial Uo+du and interpolates a force, update commits that
''' trial, and getK returns the slope of the segment containing Uo+du. Points beyond either end use
''' the slope of the end segment.
''' </summary>
Public Class uniaxialMultilinearElastic
	Inherits uniaxialLaw

	Public P(), U(), Kel As Double
	Public Uo As Double = 0.0, Uotemp As Double = 0.0
	Sub New(ByRef matid As Integer, ByRef U() As Double, ByRef F() As Double)
		Me.MATid = matid

		' Copies the caller's arrays. U must ascend, hold at least two points and bracket zero, or
		' CalcKel finds no segment and temp(0) throws.
		ReDim Me.U(U.GetUpperBound(0))
		ReDim P(F.GetUpperBound(0))
		For i = 0 To U.GetUpperBound(0)
			Me.U(i) = U(i)
			P(i) = F(i)
		Next
		CalcKel()


	End Sub

	''' <summary>
	''' Kel is the largest slope among segments with U(i) ≤ 0 ≤ U(i+1). For U = {-1, 0, 2} and P =
	''' {-10, 0, 10}, both segments qualify, with slopes 10 and 5, so Kel = 10.
	''' </summary>
	Sub CalcKel()

		Dim temp As New List(Of Double)
		For i = 0 To U.Count - 2
			If 0.0 >= U(i) And 0.0 <= U(i + 1) Then
				temp.Add((P(i + 1) - P(i)) / (U(i + 1) - U(i)))
			End If
		Next

		Kel = temp(0)
		For i = 1 To temp.Count - 1
			Kel = Math.Max(Kel, temp(i))
		Next

	End Sub

	Public Overrides Function copyMe()
		Return New uniaxialMultilinearElastic(MATid, U, P) With {.MATid = MATid}
	End Function

	Public Overrides Function getF(ByRef du As Double) As Double
		Uotemp = Uo + du
		Return Me.getP(Uotemp)
	End Function

	Function getP(ByRef Uc As Double)
		Dim KKK
		If Uc < U(0) Then
			KKK = P(0) + (Uc - U(0)) * (P(0) - P(1)) / (U(0) - U(1))
		ElseIf Uc > U.Last Then
			KKK = P.Last + (Uc - U.Last) * (P.Last - P(P.Count - 2)) / (U.Last - U(P.Count - 2))
		Else
			For i = 0 To U.Count - 2
				If Uc >= U(i) And Uc <= U(i + 1) Then
					KKK = P(i) + ((Uc - U(i)) * (P(i + 1) - P(i)) / (U(i + 1) - U(i)))
					Return KKK
				End If
			Next
			' Reached only when Uc lies in no segment, such as with an unsorted U or a NaN input.
			KKK = -1
		End If
		Return KKK
	End Function

	Public Overrides Function getKel() As Double
		Return Kel
	End Function

	Public Overrides Function getK(ByRef du As Double) As Double
		Dim KKK As Double
		If Uo + du < U(0) Then
			KKK = ((P(1) - P(0)) / (U(1) - U(0)))
		ElseIf Uo + du > U.Last Then
			KKK = ((P.Last - P(P.Count - 2)) / (U.Last - U(P.Count - 2)))
		Else
			For i = 0 To U.Count - 2
				If Uo + du >= U(i) And Uo + du <= U(i + 1) Then
					KKK = ((P(i + 1) - P(i)) / (U(i + 1) - U(i)))
					Return KKK
				End If
			Next
			KKK = Kel
		End If
		Return KKK
	End Function

	Public Overrides Sub update()
		Uo = Uotemp
	End Sub

End Class
