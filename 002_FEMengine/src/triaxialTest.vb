' Reads a material model from a whitespace-separated text file and drives it through a triaxial
' loading path, using Newton iterations on a six-component strain increment. RunTriaxialPushover
' clears the result lists and applies isotropic confinement Pradial through SolveNewton. It then
' records the strain at that state and appends deviator, axial strain and volumetric strain
' measured from it. SolveNewton and SolveNewtonPushover share calcDiafora and calcTol, and call
' law.update only once the residual norm reaches 0.1. MaterialModel is late-bound and must provide
' CalculationDepSn3D, GetEtot, getStress and update.
Imports System.IO
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics.LinearAlgebra

Public Class triaxialTest

	Public MaterialModel As Object
	Public Pradial, Ptop, eaxialMax As Double
	Public q, eaxial, ev As New List(Of Double)

	Sub ReadTriaxial(urlTriaxial As Object)

		' The path is urlTriaxial converted to a string, and each line is split on spaces and tabs
		' with empty tokens dropped.
		Using SR As New StreamReader(CStr(urlTriaxial))
		Dim my_line As String()

		While SR.EndOfStream <> True
			my_line = SR.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
			' Lines with at most a single token are skipped.
			If my_line.GetUpperBound(0) <= 0 Then
			Else
				If my_line(0) = "VonMisesOpt" Then
					' Token 5 equal to "undrained" makes token 6 the fifth constructor argument;
					' any other value passes 0.
					If my_line(5) = "undrained" Then
						MaterialModel = New VonMisesOpt(my_line(1), my_line(2), my_line(3), my_line(4), my_line(6))
					Else
						MaterialModel = New VonMisesOpt(my_line(1), my_line(2), my_line(3), my_line(4), 0)
					End If
				ElseIf my_line(0) = "DruckerPragerOpt" Then
					If my_line(7) = "undrained" Then
						' Tokens 5 and 6 are read in degrees and turned into radians as 2π·x/360,
						' so 30 becomes about 0.5236. Token 9 is read in both branches, so such a
						' line needs at least ten tokens.
						MaterialModel = New DruckerPragerOpt(my_line(1), my_line(2), my_line(3), my_line(4), (2 * Math.PI * my_line(5) / 360.0), (2 * Math.PI * my_line(6) / 360.0), my_line(8), my_line(9), False)
					Else
						MaterialModel = New DruckerPragerOpt(my_line(1), my_line(2), my_line(3), my_line(4), (2 * Math.PI * my_line(5) / 360.0), (2 * Math.PI * my_line(6) / 360.0), 0, my_line(9), False)
					End If
				ElseIf my_line(0) = "InitialStress" Then

				End If
			End If
		End While

		End Using

	End Sub

	Sub defineTriaxialPushover(ByRef Prad, ByRef eaxialMax, iterations, ByRef law)
		'
		' Initializing the analysis of triaxial loading for a material calibration test
		'

		'-----------------------------------------------------------------------------------------------------------------------'
		'   MAIN GLOBAL VARIABLES
		MaterialModel = law
		' Sets the state that RunTriaxialPushover reads; the eaxialMax argument is not stored in
		' the field.
		Pradial = Prad
		Dim u As Object
		'-----------------------------------------------------------------------------------------------------------------------'


		For u = 1 To iterations

		Next

	End Sub

	Sub RunTriaxialPushover()
		q.Clear()
		ev.Clear()
		eaxial.Clear()

		Call parametrizeConstants()
		'-----------------------------------------------------------------------------------------------------------------------'
		'-----------------------------------------------------------------------------------------------------------------------'

		Dim Prad As New List(Of Double)
		Dim Ptop As New List(Of Double)

		' Only the three normal components carry the confining stress; the shear components stay
		' zero.
		Dim Sexternal As New DenseVector(6)
		Sexternal(0) = Pradial
		Sexternal(1) = Pradial
		Sexternal(2) = Pradial

		SolveNewton(Sexternal, MaterialModel)


		Dim eTot, e0, e1, S1

		eTot = MaterialModel.GetEtot()
		' e0 is the volumetric strain (sum of the normal components) and e1 the axial strain after
		' confinement; later results are differences from them.
		e0 = eTot(0, 0) + eTot(1, 0) + eTot(2, 0)
		e1 = eTot(0, 0)


		Sexternal(0) = 0.0
		Sexternal(1) = Pradial
		Sexternal(2) = Pradial

		eTot = MaterialModel.GetEtot()
		S1 = MaterialModel.getStress()

		' q is the negated difference between stress components 0 and 1, and eaxial is the negated
		' change in strain component 0.
		q.Add(-1 * (S1(0, 0) - S1(1, 0)))
		eaxial.Add(-1 * (eTot(0, 0) - e1))
		ev.Add(eTot(0, 0) + eTot(1, 0) + eTot(2, 0) - e0)

	End Sub


	''' <summary>
	''' Diafora accumulates the trial strain increment from zero, and the law fills sn and atsn for
	''' it on each pass. The loop has no iteration limit and ends only when the residual norm
	''' reaches 0.1 in the law's stress units.
	''' </summary>
	Sub SolveNewton(ByRef Sexternal, ByRef law)

		Dim Diafora As New DenseMatrix(6, 1)
		Dim Deltasig As Matrix = New DenseMatrix(6, 1)
		Dim Deltaeps As New DenseMatrix(6, 1)

		Dim tol As Double = 1000000

		While tol > 0.1

			Dim sn As New DenseMatrix(6, 1)
			Dim atsn As New DenseMatrix(6, 6)
			law.CalculationDepSn3D(Diafora, atsn, sn)

			Deltasig = calcDiafora(Sexternal, sn)
			tol = calcTol(Deltasig)

			' The correction is applied even on the pass whose residual already met the tolerance,
			' because tol is tested only at the top of the loop.
			Deltaeps = atsn.Solve(Deltasig)

			For i = 0 To 5
				Diafora(i, 0) = Diafora(i, 0) + Deltaeps(i, 0)
			Next

		End While

		law.update()

	End Sub

	''' <summary>
	''' Component 0 of the increment is fixed at dea (strain control). Rows and columns 1 to 5 of
	''' the tangent form a 5×5 system, so only those five residuals are driven to tolerance.
	''' Deltasig(k+1) maps to deltaeps_n_p1(k), and Deltaeps(k) is added back to Diafora(k+1).
	''' </summary>
	Sub SolveNewtonPushover(ByRef Sexternal, ByRef dea, ByRef law)

		Dim Diafora As New DenseMatrix(6, 1)
		Dim Deltasig As Matrix = New DenseMatrix(6, 1)
		Dim Deltaeps As New DenseMatrix(6, 1)

		Dim tol As Double = 1000000

		Diafora(0, 0) = dea
		Dim cta As Integer = 0
		While tol > 0.1

			Dim sn As New DenseMatrix(6, 1)
			Dim atsn As New DenseMatrix(6, 6)
			Dim dpp As New DenseMatrix(5, 5)
			Dim deltaeps_n_p1 As New DenseMatrix(5, 1)
			law.CalculationDepSn3D(Diafora, atsn, sn)

			Deltasig = calcDiafora(Sexternal, sn)
			For i = 0 To 4
				deltaeps_n_p1(i, 0) = Deltasig(i + 1, 0)
			Next
			tol = calcTol(deltaeps_n_p1)

			For i = 0 To 4
				For j = 0 To 4
					dpp(i, j) = atsn(i + 1, j + 1)
				Next
			Next
			Deltaeps = dpp.Solve(deltaeps_n_p1)

			For i = 1 To 5
				Diafora(i, 0) = Diafora(i, 0) + Deltaeps(i - 1, 0)
			Next
			cta += 1
		End While
		' Shows the iteration count in a blocking dialog before the state is committed.
		MsgBox(cta)
		law.update()
	End Sub

	Function calcDiafora(sexternal, sn)
		Dim diaf0 As Matrix = New DenseMatrix(6, 1)
		For i = 0 To 5
			diaf0(i, 0) = sexternal(i) - sn(i, 0)
		Next
		Return diaf0
	End Function

	''' <summary>
	''' Returns the Euclidean norm over every row of column 0; residuals 0.3 and 0.4 give 0.5.
	''' </summary>
	Function calcTol(diafora)

		Dim Tol As Double = 0
		For i = 0 To diafora.RowCount - 1
			Tol = Tol + diafora(i, 0) ^ 2
		Next
		Return Math.Sqrt(Tol)
	End Function

End Class
